''' <summary>
''' Sorts on the column and order held by the ListViewSorter passed in. Only SetColumnType and the
''' overrides in Compare change eColType.
''' </summary>
Friend Class ColumnSorter : Implements IComparer

    Private Enum ColumnType As Integer
        Text = 1
        Numeric = 2
        DateTime = 3
        Icon = 4
    End Enum

    Private eColType As ColumnType
    Private olvs As ListViewSorter

    Public Sub New(ByVal lvs As ListViewSorter)

        olvs = lvs

    End Sub


    Public Sub SetColumnType()

        eColType = DetectColumnType()

    End Sub

    ''' <summary>
    ''' Empty cells are skipped, so an all-empty column comes out as Text. Once one cell parses as a
    ''' number, every later non-empty cell must parse too, and likewise for dates. A single mismatch
    ''' returns Text.
    ''' </summary>
    Private Function DetectColumnType() As ColumnType
        Dim nDoubleHits As Integer
        Dim nDateHits As Integer

        Dim column As Integer = olvs.Column

        'Special case -- the first (icon) column
        If column = 0 Then Return ColumnType.Icon

        For Each item As ListViewItem In olvs.ListViewRef.Items
            Dim sSubItemText As String

            sSubItemText = item.SubItems(column).Text

            'Skip empty cells
            If sSubItemText.Length > 0 Then

                'We only go through this part if we previously found some
                'numeric data
                If nDoubleHits > 0 Then

                    Try
                        Double.Parse(sSubItemText)
                        'Passes the test as well.
                        Continue For

                    Catch
                        'Not passing a test means that numeric sort is not appropriate.
                        Return ColumnType.Text

                    End Try

                End If

                If nDateHits > 0 Then

                    Try
                        DateTime.Parse(sSubItemText)
                        'Passes the test as well
                        Continue For

                    Catch
                        'Not passing a test means that date sort is not appropriate.
                        Return ColumnType.Text
                    End Try

                End If

                'First test for double -- after all, dates can be interpreted 
                'as numbers, but not the other way around.
                Try

                    Double.Parse(sSubItemText)
                    nDoubleHits = nDoubleHits + 1

                Catch

                    'Failed the first test, so try for DateTime
                    Try
                        DateTime.Parse(sSubItemText)
                        nDateHits = nDateHits + 1

                    Catch
                        'Failed to convert to either --cannot use scheme other than text
                        Return ColumnType.Text

                    End Try

                End Try

            End If

        Next

        If nDateHits > 0 Then
            Return ColumnType.DateTime

        ElseIf nDoubleHits > 0 Then
            Return ColumnType.Numeric

        Else
            Return ColumnType.Text

        End If

    End Function


    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim nReturnValue As Integer
        Dim bDashText As Boolean
        On Error GoTo ErrorHandler
        Dim listViewX As ListViewItem = CType(x, ListViewItem)
        Dim listViewY As ListViewItem = CType(y, ListViewItem)

        Dim sX As String = listViewX.SubItems(olvs.Column).Text
        Dim sY As String = listViewY.SubItems(olvs.Column).Text

        'Fix missing Currencies
        If Left(sX, 4) = "US $" Then
            sX = Mid(sX, 5)
            ' eColType is a field, so a type set here stays for every later comparison until
            ' SetColumnType runs again.
            eColType = ColumnType.Numeric
        End If
        If Left(sY, 4) = "US $" Then
            sY = Mid(sY, 5)
            eColType = ColumnType.Numeric
        End If

        If Left(sX, 4) = "GBP " Then
            sX = Mid(sX, 5)
            eColType = ColumnType.Numeric
        End If
        If Left(sY, 4) = "GBP " Then
            sY = Mid(sY, 5)
            eColType = ColumnType.Numeric
        End If

        If Left(sX, 4) = "AU $" Then
            sX = Mid(sX, 5)
            eColType = ColumnType.Numeric
        End If
        If Left(sY, 4) = "AU $" Then
            sY = Mid(sY, 5)
            eColType = ColumnType.Numeric
        End If

        If sX = "-" Then
            sX = "0"
            eColType = ColumnType.Numeric
        End If
        If sY = "-" Then
            sY = "0"
            eColType = ColumnType.Numeric
        End If
        ' A dash followed by a space is forced to text. It runs after the prefix checks, so it
        ' overrides any Numeric set above.
        If sX = "- " Then
            sX = " "
            bDashText = True
        End If
        If sY = "- " Then
            sY = " "
            bDashText = True
        End If

        ' Time Left cells are replaced by the Closes value of the Auctions row whose ItemNumber
        ' equals the item's Tag, so this column sorts by closing date. If no row matches, the (0)
        ' index throws and control goes to ErrorHandler.
        If fMain.lstAuctions.Columns.Item(olvs.Column).Text = "Time Left" Then
            sX = NordaZoDataset.Tables.Item("Auctions").Select("ItemNumber = '" & listViewX.Tag & "'")(0).Item("Closes")
            sY = NordaZoDataset.Tables.Item("Auctions").Select("ItemNumber = '" & listViewY.Tag & "'")(0).Item("Closes")
            eColType = ColumnType.DateTime
            bDashText = False
        End If


        If eColType = ColumnType.Text OrElse bDashText Then
            ' Compare the two items as Strings
            nReturnValue = String.Compare(sX, sY)

        ElseIf eColType = ColumnType.Numeric Then
            ' Compare the two items as Numbers

            nReturnValue = 0

            ' Double.Parse follows the current culture. Text that does not parse throws, and the
            ' pair is then treated as equal.
            If Double.Parse(sX) > Double.Parse(sY) Then
                nReturnValue = 1
            End If

            If Double.Parse(sX) < Double.Parse(sY) Then
                nReturnValue = -1
            End If

        ElseIf eColType = ColumnType.DateTime Then
            ' Compare the two items as DateTimes
            nReturnValue = Date.Compare(CDate(sX), CDate(sY))


        ElseIf eColType = ColumnType.Icon Then
            'Compare them as numbers (icon index value)

            nReturnValue = 0
            ' ImageIndex is -1 for items without an image, so they sort before any indexed icon.
            sX = listViewX.ImageIndex.ToString
            sY = listViewY.ImageIndex.ToString

            If Double.Parse(sX) > Double.Parse(sY) Then
                nReturnValue = 1
            End If

            If Double.Parse(sX) < Double.Parse(sY) Then
                nReturnValue = -1
            End If

        End If


        ' Negating after the type-specific compare lets every branch stay ascending.
        If olvs.SortOrder = SortOrder.Descending Then
            nReturnValue = nReturnValue * -1
        End If

        ' Return the comparison results
        Return nReturnValue
' Compare is the function's implicit return variable and is never assigned, so any error returns 0
' and the pair counts as equal.
ErrorHandler:
        Return Compare
    End Function


End Class
