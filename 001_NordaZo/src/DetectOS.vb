Option Strict On
Option Explicit On

Module DetectOS
    ''' <summary>
    ''' Returns True for XP (NT 5.1 and up), NT 6 and later, and any platform not reported as Win32Windows
    ''' or Win32NT; everything else returns False.
    ''' </summary>
    Function RunningXPorNewer() As Boolean
        '*****************************************************************************
        'Super TIPP:  Get user OS version
        'Module used to support other function
        '*****************************************************************************

        Dim osVer As System.OperatingSystem
        Dim minor As Integer, shortVersion As Integer

        ' Get some information about the current OS
        osVer = System.Environment.OSVersion

        Select Case osVer.Platform
            Case System.PlatformID.Win32Windows
                minor = osVer.Version.Minor
                ' Minors other than 0, 10 and 90 fall through to the end and return False.
                Select Case minor
                    Case 0
                        'Windows 95 -> not supported
                        Return False
                        Exit Function
                    Case 10
                        shortVersion = osVer.Version.Revision
                        Select Case shortVersion.ToString()
                            Case "2222A"
                        End Select
                        'Windows 98 -> not supported
                        Return False
                        Exit Function
                    Case 90
                        'Windows Me
                        Return False
                        Exit Function
                End Select

            Case System.PlatformID.Win32NT
                ' Majors below 3 are not matched; they fall through and the result
                ' is False.
                Select Case osVer.Version.Major
                    Case 3
                        'Windows NT 3.51 -> not supported
                        Return False
                        Exit Function
                    Case 4
                        'Windows NT 4.0 -> not supported
                        Return False
                        Exit Function
                    ' For example, 5.0 is refused while 5.1 and 5.2 pass.
                    Case 5
                        If osVer.Version.Minor = 0 Then
                            'Windows 2000 -> not supported
                            Return False
                            Exit Function
                        Else
                            'Windows Xp
                            Return True
                            Exit Function
                        End If
                    Case Is >= 6
                        'Vista and Windows 7/8 etc.
                        Return True
                        Exit Function
                End Select

            ' Platforms outside the 9x and NT families, such as Unix or MacOSX, count as new
            ' enough.
            Case Else
                Return True
                Exit Function
        End Select

        ' Reached only when no case returned, so the function yields False, the Boolean default.
        osVer = Nothing

    End Function

    ''' <summary>
    ''' Same checks as RunningXPorNewer, except that every NT 5.x version returns False; only NT 6 or later
    ''' or a non-Windows platform returns True.
    ''' </summary>
    Function RunningVista() As Boolean
        '*****************************************************************************
        'Super TIPP:  Get user OS version
        'Module used to support other function
        '*****************************************************************************

        Dim osVer As System.OperatingSystem
        Dim minor As Integer, shortVersion As Integer

        ' Get some information about the current OS
        osVer = System.Environment.OSVersion

        Select Case osVer.Platform
            Case System.PlatformID.Win32Windows
                minor = osVer.Version.Minor
                Select Case minor
                    Case 0
                        'Windows 95 -> not supported
                        Return False
                        Exit Function
                    Case 10
                        shortVersion = osVer.Version.Revision
                        Select Case shortVersion.ToString()
                            Case "2222A"
                        End Select
                        'Windows 98 -> not supported
                        Return False
                        Exit Function
                    Case 90
                        'Windows Me
                        Return False
                        Exit Function
                End Select

            Case System.PlatformID.Win32NT
                Select Case osVer.Version.Major
                    Case 3
                        'Windows NT 3.51 -> not supported
                        Return False
                        Exit Function
                    Case 4
                        'Windows NT 4.0 -> not supported
                        Return False
                        Exit Function
                    ' The minor version does not matter here; 5.0, 5.1 and 5.2 all return False.
                    Case 5
                        Select Case osVer.Version.Minor
                            Case Else
                        End Select
                        'Windows 2000 / XP -> not supported
                        Return False
                        Exit Function
                    Case Is >= 6
                        'Vista and Windows 7/8 etc.
                        Return True
                        Exit Function
                End Select

            ' Non-Windows platforms count as Vista or newer, matching RunningXPorNewer.
            Case Else
                Return True
                Exit Function
        End Select

        ' Reached only when no case returned, so the result is False.
        osVer = Nothing

    End Function

End Module
