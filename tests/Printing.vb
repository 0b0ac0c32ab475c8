Imports System.IO

' Windows Forms and the library's print unit are shared by the whole process: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests print with: the PDF printer of stubs/pdf-printer.sh, whose files land in ~/PDF,
''' or a PreviewPrintController, for the pages without paper.
''' </summary>
Module Printing

    Private ReadOnly Folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>A report of the given columns over rows of Name, Amount, Paid and Since.</summary>
    Function NewReport(ByVal rows As Integer, ByVal ParamArray columns As String()) As clsPrinting.clsPrinting
        Dim table As New DataTable()
        table.Columns.Add("Name", GetType(String))
        table.Columns.Add("Amount", GetType(Decimal))
        table.Columns.Add("Paid", GetType(Boolean))
        table.Columns.Add("Since", GetType(Date))
        For i As Integer = 1 To rows
            table.Rows.Add("Name " & i, i * 1000.5D, i Mod 2 = 0, New Date(2026, 1, 1).AddDays(i))
        Next
        Dim report As New clsPrinting.clsPrinting
        report.DataSource = New DataView(table)
        For Each name In columns
            report.Columns.Add(New ColumnPrintItem With {.ColumnName = name, .HeaderText = name, .Width = 80})
        Next
        Return report
    End Function

    Function PreviewPages(ByVal report As clsPrinting.clsPrinting) As PreviewPageInfo()
        Dim ownController = report.PrintDoc.PrintController
        Dim controller As New PreviewPrintController
        report.PrintDoc.PrintController = controller
        report.Print()
        report.PrintDoc.PrintController = ownController
        Return controller.GetPreviewPageInfo()
    End Function

    ''' <summary>Runs a print and returns the PDF file that it made in ~/PDF.</summary>
    Private Function PrintedPdf(ByVal print As Action) As String
        Dim pdfs = Function() If(Directory.Exists(Folder), Directory.GetFiles(Folder, "*.pdf"), New String() {})
        Dim before As New HashSet(Of String)(pdfs())
        print()
        For i As Integer = 1 To 300
            Threading.Thread.Sleep(100)
            Dim made = pdfs().Where(Function(f) Not before.Contains(f)).FirstOrDefault()
            If made IsNot Nothing Then
                Threading.Thread.Sleep(500)
                Return made
            End If
        Next
        Throw New TimeoutException("Nothing reached the PDF printer in " & Folder)
    End Function

    Private Function Run(ByVal program As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using proc = Process.Start(info)
            Dim output = proc.StandardOutput.ReadToEnd()
            proc.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>The text of what a print sent to the PDF printer, its pages split at form feeds.</summary>
    Function PrintedText(ByVal print As Action) As String
        Dim pdf = PrintedPdf(print)
        Dim text = Run("pdftotext", "-layout """ & pdf & """ -")
        File.Delete(pdf)
        Return text
    End Function

    Function Pages(ByVal text As String) As String()
        Return text.TrimEnd(ChrW(12), ControlChars.Lf).Split(ChrW(12))
    End Function

    ''' <summary>Page 1 of what a print sent to the PDF printer, at 72 dpi: a pixel a point.</summary>
    Function PrintedImage(ByVal print As Action) As Bitmap
        Dim pdf = PrintedPdf(print)
        Run("pdftoppm", "-r 72 -f 1 -l 1 -singlefile -png """ & pdf & """ """ & pdf & """")
        File.Delete(pdf)
        Using png As New Bitmap(pdf & ".png")
            File.Delete(pdf & ".png")
            Return New Bitmap(png)
        End Using
    End Function

    ''' <summary>Whether a pixel is drawn on: a line or text, also where anti-aliasing greys it.</summary>
    Function IsDark(ByVal page As Bitmap, ByVal x As Integer, ByVal y As Integer) As Boolean
        Return page.GetPixel(x, y).GetBrightness() < 0.8
    End Function

    ''' <summary>How many dark stretches a column of pixels crosses, from top to bottom.</summary>
    Function DarkRuns(ByVal page As Bitmap, ByVal x As Integer) As Integer
        Dim runs = 0
        Dim wasDark = False
        For y As Integer = 0 To page.Height - 1
            Dim dark = IsDark(page, x, y)
            If dark And Not wasDark Then runs += 1
            wasDark = dark
        Next
        Return runs
    End Function

    ''' <summary>
    ''' Runs what opens modal windows of type T, handing each one to handle once it is open, then
    ''' closing it; the newest first, so a window that opens over another is handled before it.
    ''' </summary>
    Function HandleModals(Of T As Form)(ByVal open As Action, ByVal handle As Action(Of T)) As Integer
        Dim handled As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick,
                Sub()
                    Dim modal = Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f))
                    If modal Is Nothing Then Return
                    handled.Add(modal)
                    handle(modal)
                    modal.Close()
                End Sub
            timer.Start()
            open()
        End Using
        Return handled.Count
    End Function

End Module
