Imports System.IO

''' <summary>
''' A record cursor over one sound scheme file, Sounds\&lt;scheme&gt;\scheme.xml: one record per
''' program event, with the fields Name (the event) and Location (the wave file in the scheme
''' folder, empty for none).
''' </summary>
Public Class cXMLSounds

    Private strFilename As String
    Private dsScheme As DataSet
    Private tblSounds As DataTable
    Private intPosition As Integer

    ''' <summary>
    ''' Reads the file, creating it empty when absent, and puts the cursor on the first record.
    ''' </summary>
    Public Sub Open(ByVal Filename As String)
        strFilename = Filename
        dsScheme = New DataSet("Scheme")
        tblSounds = dsScheme.Tables.Add("Sound")
        tblSounds.Columns.Add("Name", GetType(System.String))
        tblSounds.Columns.Add("Location", GetType(System.String))
        If File.Exists(strFilename) Then
            dsScheme.ReadXml(strFilename)
        Else
            Update()
        End If
        intPosition = 0
    End Sub

    ''' <summary>
    ''' Adds a record with one field set and puts the cursor on it.
    ''' </summary>
    Public Sub NewRecord(ByVal Field As String, ByVal Value As String)
        Dim NewRow As DataRow = tblSounds.NewRow
        NewRow.Item("Name") = ""
        NewRow.Item("Location") = ""
        NewRow.Item(Field) = Value
        tblSounds.Rows.Add(NewRow)
        intPosition = tblSounds.Rows.Count - 1
    End Sub

    Public Sub SetField(ByVal Field As String, ByVal Value As String)
        If intPosition < tblSounds.Rows.Count Then tblSounds.Rows(intPosition).Item(Field) = Value
    End Sub

    ''' <summary>
    ''' Writes every record to the file, making its scheme folder when it is missing.
    ''' </summary>
    Public Sub Update()
        Directory.CreateDirectory(strFilename.Substring(0, strFilename.LastIndexOfAny(New Char() {"\"c, "/"c})))
        dsScheme.WriteXml(strFilename)
    End Sub

    Public Sub FirstRecord()
        intPosition = 0
    End Sub

    Public Sub NextRecord()
        intPosition += 1
    End Sub

    Public Function RecordCount() As Integer
        Return tblSounds.Rows.Count
    End Function

    ''' <summary>
    ''' The field of the record under the cursor; "" past the last record.
    ''' </summary>
    Public Function GetField(ByVal Field As String) As String
        If intPosition >= tblSounds.Rows.Count Then Return ""
        If IsDBNull(tblSounds.Rows(intPosition).Item(Field)) Then Return ""
        Return tblSounds.Rows(intPosition).Item(Field)
    End Function

    ''' <summary>
    ''' Moves the cursor to the first record whose field holds the value. When none does, the
    ''' cursor stays where it was and False is returned.
    ''' </summary>
    Public Function Seek(ByVal Field As String, ByVal Value As String) As Boolean
        Dim i As Integer
        For i = 0 To tblSounds.Rows.Count - 1
            If tblSounds.Rows(i).Item(Field).ToString = Value Then
                intPosition = i
                Return True
            End If
        Next
        Return False
    End Function

End Class
