Imports System.Reflection
Imports System.Text.RegularExpressions
Imports clsPrinting_Test

''' <summary>The demo program with its customers file, under the display that .ci/run gives.</summary>
Public Class DemoTests

    Private Shared Function OpenDemo() As Form1
        ' The demo reads ETAIREIA_XYZ.MDB from the current folder; the build puts it beside the tests.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim demo As New Form1
        demo.Show()
        Return demo
    End Function

    ''' <summary>A private field of the demo's window: its customers or its report.</summary>
    Private Shared Function Field(Of T)(ByVal demo As Form1, ByVal name As String) As T
        ' GetField gives Nothing for a name that is not a non-public instance field of Form1, and
        ' the call then fails with a NullReferenceException; a wrong T fails the DirectCast.
        Return DirectCast(GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(demo), T)
    End Function

    Private Shared Sub ClickReportButton(ByVal demo As Form1)
        ' PerformClick runs the click handler at once, so a modal preview it opens keeps this call
        ' waiting until that preview closes; the tests therefore call it inside HandleModals,
        ' whose timer closes it.
        DirectCast(demo.Controls("btnCreateReport"), Button).PerformClick()
    End Sub

    ''' <summary>Whether a preview window shows pages once it has drawn them: white on its grey area.</summary>
    Private Shared Function ShowsPages(ByVal preview As PrintPreviewDialog) As Boolean
        Dim control = preview.PrintPreviewControl
        ' Refresh makes the control draw before the snapshot is taken.
        control.Refresh()
        Using shot As New Bitmap(control.Width, control.Height)
            control.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
            ' Every fourth pixel is sampled both ways; a page spans far more than four pixels, so
            ' one white sample tells it from the grey area.
            For x As Integer = 0 To shot.Width - 1 Step 4
                For y As Integer = 0 To shot.Height - 1 Step 4
                    If shot.GetPixel(x, y).ToArgb() = Color.White.ToArgb() Then Return True
                Next
            Next
        End Using
        Return False
    End Function

    <Fact>
    Public Sub DemoStart_OpensItsWindowWithTheCustomers()
        Using demo = OpenDemo()
            Assert.Equal("clsPrinting 1.3 Test", demo.Text)
            Dim customers = Field(Of DataView)(demo, "PelatesView")
            Assert.Equal(64, customers.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DemoReport_PreviewsTheCustomersOnEveryClick_AndPrintsThemFromThePreview()
        Using demo = OpenDemo()
            Dim objReport = Field(Of clsPrinting.clsPrinting)(demo, "objReport")
            ' Taken before any preview, so the second preview can hand it back to the document
            ' before printing.
            Dim ownController = objReport.PrintDoc.PrintController
            Dim shown As New List(Of Boolean)
            HandleModals(Of PrintPreviewDialog)(Sub() ClickReportButton(demo), Sub(preview) shown.Add(ShowsPages(preview)))

            Dim report As String = Nothing
            Dim columnsAtPrint = 0
            ' A second click checks that the report previews again; this time the document is also
            ' printed while the preview is open.
            HandleModals(Of PrintPreviewDialog)(
                Sub() ClickReportButton(demo),
                Sub(preview)
                    shown.Add(ShowsPages(preview))
                    ' What .NET's print button does, which Mono's leaves undone: print with the document's own controller.
                    preview.Document.PrintController = ownController
                    report = PrintedText(AddressOf preview.Document.Print)
                    ' Counted after the print, when the Α/Α column that printing adds is gone
                    ' again.
                    columnsAtPrint = objReport.Columns.Count
                End Sub)
            Assert.Equal({True, True}, shown)
            Assert.Equal(5, columnsAtPrint)

            ' pdftotext ends each page with a form feed, which Pages splits on.
            Dim pages = Printing.Pages(report)
            Assert.Equal(2, pages.Length)
            Assert.Contains("ΠΕΛΑΤΕΣ ΕΞΩΤΕΡΙΚΟΥ", pages(0))
            For i As Integer = 0 To 1
                ' The column header is found on each page by the word Εταιρεία, so it must be
                ' repeated on both pages, while the title is checked on the first only.
                Dim header = pages(i).Split(ControlChars.Lf).First(Function(line) line.Contains("Εταιρεία"))
                Assert.Matches("^\s*Α/Α Εταιρεία\s+Διεύθυνση\s+\* Χώρα\s+Χρέος Κρίσιμος;\s*$", header)
                Assert.Contains("Σελίδα : " & (i + 1) & " / 2", pages(i))
                Assert.Contains("Ημερ/νία εκτύπωσης : " & Today.ToShortDateString(), pages(i))
            Next
            ' Every line that starts with a number is taken as a row; the Α/Α numbers must run 1
            ' to 64 with no gap or repeat across the page break.
            Dim numbers = Regex.Matches(report, "^\s*(\d+) ", RegexOptions.Multiline).Cast(Of Match)().Select(Function(m) CInt(m.Groups(1).Value))
            Assert.Equal(Enumerable.Range(1, 64), numbers)
            Assert.Matches("(?m)^\s*1 Foods A Ltd\s+Via Roma 14\s+\*\s+Ιταλία\s+7,920\s+False$", report)
            ' Rows 7 and 9 check that an empty amount or address prints as a blank cell without
            ' shifting the cells after it.
            Assert.Matches("(?m)^\s*7 Marine G Ltd\s+Damrak 92\s+\*\s+Ολλανδία\s+False$", report)
            Assert.Matches("(?m)^\s*9 Foods I Ltd\s+\*\s+Ιταλία\s+21,271\s+False$", report)
            Assert.Equal(16, Regex.Matches(report, "\bTrue$", RegexOptions.Multiline).Count)
        End Using
    End Sub

    <Fact>
    Public Sub DemoReport_ShowsReportErrorsInAMessageBox()
        Using demo = OpenDemo()
            Dim customers = Field(Of DataView)(demo, "PelatesView")
            ' With the Country column gone, the report has a column it cannot fill, so printing
            ' fails and must show a message box rather than throw.
            customers.Table.Columns.Remove("Country")
            Dim boxes As New List(Of String)

            HandleModals(Of Form)(
                Sub() ClickReportButton(demo),
                Sub(modal)
                    ' Redrawing the preview prints its pages and so raises the error; any other
                    ' form is taken as the message box, and as HandleModals takes the newest
                    ' window first, the box is closed before the preview.
                    If TypeOf modal Is PrintPreviewDialog Then modal.Refresh() Else boxes.Add(modal.Text)
                End Sub)

            ' Mono's preview may draw its pages again while the box is open, and so show it twice.
            Assert.NotEmpty(boxes)
            Assert.All(boxes, Sub(title) Assert.Equal("Εκτύπωση", title))
        End Using
    End Sub

End Class
