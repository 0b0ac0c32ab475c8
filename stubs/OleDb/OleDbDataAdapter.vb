' Stand-in for the Jet 4.0 OLE DB provider, which is Windows-only: reads an Access file through Debian's mdbtools.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Fills a DataSet from "Select * from table" on the file named by the connection string's Data
    ''' Source: mdb-schema gives the columns and their types, mdb-export -B the rows.
    ''' </summary>
    Public Class OleDbDataAdapter

        Private ReadOnly _TableName As String
        Private ReadOnly _DataSource As String

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            ' Only the table name after FROM is taken from the command; a column list, WHERE or
            ' ORDER BY is ignored, so every row and column of the table is read, whereas the real
            ' adapter has the provider run the whole command.
            _TableName = Regex.Match(selectCommandText, "\bfrom\s+\[?([^\]\s;]+)", RegexOptions.IgnoreCase).Groups(1).Value
            _DataSource = Regex.Match(selectConnectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            If Not File.Exists(_DataSource) Then Throw New FileNotFoundException("Could not find file '" & Path.GetFullPath(_DataSource) & "'.", _DataSource)

            Dim table As DataTable = dataSet.Tables(srcTable)
            If table Is Nothing Then table = dataSet.Tables.Add(srcTable)

            ' Column lines of mdb-schema read:  [Name]  Type (size),
            For Each m As Match In Regex.Matches(RunMdbTool("mdb-schema", "-T", _TableName, _DataSource), "^\s*\[([^\]]+)\]\s+(\w+)", RegexOptions.Multiline)
                If Not table.Columns.Contains(m.Groups(1).Value) Then table.Columns.Add(m.Groups(1).Value, ColumnType(m.Groups(2).Value))
            Next

            Dim count As Integer = 0
            Using parser As New TextFieldParser(New StringReader(RunMdbTool("mdb-export", "-B", _DataSource, _TableName)))
                parser.SetDelimiters(",")
                parser.HasFieldsEnclosedInQuotes = True
                Dim names As String() = parser.ReadFields()
                While Not parser.EndOfData
                    Dim fields As String() = parser.ReadFields()
                    Dim row As DataRow = table.NewRow()
                    For i As Integer = 0 To names.Length - 1
                        Dim column As DataColumn = table.Columns(names(i))
                        If fields(i) = "" Then
                            row(column) = DBNull.Value
                        ElseIf column.DataType Is GetType(Decimal) Then
                            row(column) = Decimal.Parse(fields(i), Globalization.CultureInfo.InvariantCulture)
                        ElseIf column.DataType Is GetType(Boolean) Then
                            row(column) = (fields(i) = "TRUE")
                        Else
                            row(column) = fields(i)
                        End If
                    Next
                    table.Rows.Add(row)
                    count += 1
                End While
            End Using
            Return count
        End Function

        Private Shared Function ColumnType(ByVal mdbType As String) As Type
            Select Case mdbType
                Case "Currency" : Return GetType(Decimal)
                Case "Boolean" : Return GetType(Boolean)
                ' Any Access type but Currency and Boolean gives a String column in this stub,
                ' where the real provider gives numbers and dates typed columns.
                Case Else : Return GetType(String)
            End Select
        End Function

        ''' <summary>
        ''' Runs an mdbtools program and returns its output; a failure (no such
        ''' file or table) is thrown with the program's own message.
        ''' </summary>
        Private Shared Function RunMdbTool(ByVal program As String, ByVal ParamArray args As String()) As String
            Dim info As New ProcessStartInfo(program, """" & String.Join(""" """, args) & """")
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            info.RedirectStandardError = True
            info.StandardOutputEncoding = Encoding.UTF8
            Using proc As Process = Process.Start(info)
                Dim output As String = proc.StandardOutput.ReadToEnd()
                Dim errors As String = proc.StandardError.ReadToEnd()
                proc.WaitForExit()
                If proc.ExitCode <> 0 Then Throw New InvalidOperationException(program & ": " & errors.Trim())
                Return output
            End Using
        End Function

    End Class

End Namespace
