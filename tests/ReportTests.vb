Imports System.Text.RegularExpressions

''' <summary>Printing a report: pages, the Α/Α column, errors, and the layout options.</summary>
Public Class ReportTests

    <Fact>
    Public Sub Print_NumbersRowsAndPagesOnAcrossPages_TitleOnlyOnPageOne()
        Dim report = NewReport(80, "Name")
        Dim pages = Printing.Pages(PrintedText(AddressOf report.Print))

        Assert.Equal(2, pages.Length)
        Assert.Contains("ΚΑΤΑΛΟΓΟΣ", pages(0))
        Assert.DoesNotContain("ΚΑΤΑΛΟΓΟΣ", pages(1))
        ' Without DisplayTotalPages the page number stands alone at the end of the page, with no "
        ' / 2" after it.
        Assert.Matches("Σελίδα : 1\s*$", pages(0))
        Assert.Matches("Σελίδα : 2\s*$", pages(1))
        ' The rows from both pages, trimmed, must read "1 Name 1" to "80 Name 80": the Α/Α number,
        ' then the name, continuing across the page break with none lost or repeated.
        Dim rows = String.Join("", pages).Split(ControlChars.Lf).Where(Function(line) line.Contains("Name ")).ToArray()
        Assert.Equal(Enumerable.Range(1, 80).Select(Function(i) i & " Name " & i), rows.Select(Function(line) line.Trim()))
    End Sub

    <Fact>
    Public Sub PrintingTwice_PrintsOneAutoNumberColumnEachTime_AndLeavesTheColumnsAsSet()
        Dim report = NewReport(3, "Name", "Amount")
        Dim columnsWhilePrinting As New List(Of Integer)
        AddHandler report.PrintDoc.PrintPage, Sub(sender, e) columnsWhilePrinting.Add(report.Columns.Count)

        PreviewPages(report)
        PreviewPages(report)

        ' PreviewPages prints one page each time, so there are two counts; each 3 is the two set
        ' columns plus Α/Α, so the second print adds no second Α/Α.
        Assert.Equal({3, 3}, columnsWhilePrinting)
        ' After printing, the list again holds only the columns set, in their order.
        Assert.Equal({"Name", "Amount"}, report.Columns.Cast(Of ColumnPrintItem)().Select(Function(c) c.ColumnName))
    End Sub

    <Fact>
    Public Sub Errors_ReachOnErrorPrintingInGreek_AndAreNotThrown()
        Dim messages As New List(Of String)
        ' Nope is not a column of the table, so filling its cell fails for the first record.
        Dim unknownColumn = NewReport(3, "Name", "Nope")
        AddHandler unknownColumn.OnErrorPrinting, AddressOf messages.Add
        Assert.Single(PreviewPages(unknownColumn))
        ' The first record is numbered 0 in the message, whose first line ends in CrLf before the
        ' rest it holds.
        Assert.StartsWith("Πρόβλημα στην εκτύπωση της εγγραφής Νο 0" & ControlChars.CrLf, messages.Single())

        messages.Clear()
        Dim noData = NewReport(3, "Name")
        ' Without a DataSource the print fails before any record; only the first message is
        ' checked.
        noData.DataSource = Nothing
        AddHandler noData.OnErrorPrinting, AddressOf messages.Add
        PreviewPages(noData)
        Assert.StartsWith("Πρόβλημα στην αρχικοποίηση της εκτύπωσης" & ControlChars.CrLf, messages.First())
    End Sub

    <Fact>
    Public Sub WithoutColumns_PrintAndPrintPreviewDoNothing()
        Dim report = NewReport(3)
        Dim begun = 0
        AddHandler report.PrintDoc.BeginPrint, Sub() begun += 1

        report.Print()
        ' PrintPreview opens no dialog, so HandleModals handles none and returns 0.
        Assert.Equal(0, HandleModals(Of PrintPreviewDialog)(AddressOf report.PrintPreview, Sub(preview) Return))
        ' BeginPrint is never raised, so Print does not start the document either.
        Assert.Equal(0, begun)
    End Sub

    <Fact>
    Public Sub PrintAfterAPreview_ReachesThePrinter()
        Dim report = NewReport(3, "Name")
        ' The preview is opened and drawn once; printing afterwards must still reach the PDF
        ' printer.
        Assert.Equal(1, HandleModals(Of PrintPreviewDialog)(AddressOf report.PrintPreview, Sub(preview) preview.PrintPreviewControl.Refresh()))
        Assert.Contains("3 Name 3", PrintedText(AddressOf report.Print))
    End Sub

    <Fact>
    Public Sub PageOrientation_PrintsWithThatOrientationsMargins()
        Dim report = NewReport(1, "Name")
        Dim margins = report.PageMarginsCurrent
        ' The margins are read, changed and assigned back: no portrait margins, and landscape ones
        ' of left 50, right 60, top 70 and bottom 80.
        margins.Portrait = Nothing
        margins.Landscape = New Margins(50, 60, 70, 80)
        report.PageMarginsCurrent = margins
        Dim seen As New List(Of String)
        AddHandler report.PrintDoc.PrintPage, Sub(sender, e) seen.Add(e.PageSettings.Landscape & " " & e.MarginBounds.Left & " " & e.MarginBounds.Top)

        PreviewPages(report)
        report.PageOrientation = PageOrientationEnum.Landscape
        PreviewPages(report)

        ' Portrait printed at left 30 and top 20 though its margins were cleared, while landscape
        ' used its own 50 and 70.
        Assert.Equal({"False 30 20", "True 50 70"}, seen)
    End Sub

    <Fact>
    Public Sub ColumnWidths_ComeFromPointsCharactersOrSampleText_SpacedBySpaceWidth()
        Dim report = NewReport(1, "Name", "Amount", "Since")
        report.SpaceWidth = 8
        ' SpaceWidth 0 after 8 leaves the spacing at 8, as the column starts below are all 8
        ' apart.
        report.SpaceWidth = 0
        report.PrintVerticalLineOnLeftMargin = True
        Dim name = report.Columns("Name"), amount = report.Columns("Amount"), since = report.Columns("Since")
        name.MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByCharacters
        name.NbrOfCharacters = 4
        amount.MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByCharacters
        amount.NbrOfCharacters = 6
        amount.DetailFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsNumberFormat
        since.MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.BySampleText
        since.SampleText = "31/12/2026"
        ' The widths are measured in PrintPage with the page's own Graphics, so they can be
        ' compared with the widths the print sets.
        Dim left As Single, xxxx As Single, nines As Single, sample As Single
        AddHandler report.PrintDoc.PrintPage,
            Sub(sender, e)
                left = e.MarginBounds.Left
                xxxx = e.Graphics.MeasureString("XXXX", name.DetailFormat.Font).Width
                nines = e.Graphics.MeasureString("999999", amount.DetailFormat.Font).Width
                sample = e.Graphics.MeasureString("31/12/2026", since.DetailFormat.Font).Width
            End Sub

        PreviewPages(report)

        Dim autoAA = report.AutoAA.Details
        ' Α/Α starts SpaceWidth minus 2 to the right of the margin: a margin at 30 puts it at 36.
        Assert.Equal(left + 8 - 2, autoAA.StartX)
        ' Α/Α is 25 wide; ByCharacters measures that many X's, or 9's for a number-formatted
        ' column, so 4 gives XXXX and 6 gives 999999; BySampleText measures the sample.
        Assert.Equal({25, xxxx, nines, sample}, {autoAA.Width, name.Width, amount.Width, since.Width})
        ' Each column starts at the previous start plus that column's width plus SpaceWidth, so
        ' Name starts 33 after Α/Α.
        Assert.Equal(autoAA.StartX + 25 + 8, name.StartX)
        Assert.Equal(name.StartX + xxxx + 8, amount.StartX, 3)
        Assert.Equal(amount.StartX + nines + 8, since.StartX, 3)
    End Sub

    <Fact>
    Public Sub ColumnsPastTheRightMargin_AreClippedAndTheNextSkipped_WithAWarningWhenAsked()
        Dim report = NewReport(3, "Name", "Amount", "Since")
        Dim name = report.Columns("Name"), amount = report.Columns("Amount"), since = report.Columns("Since")
        name.Width = 300
        amount.Width = 300
        report.PrintLineOnFieldsOnly = True
        report.DisplayMessageWhenFieldIsOverMargin = True
        Dim right As Integer
        AddHandler report.PrintDoc.PrintPage, Sub(sender, e) right = e.MarginBounds.Right
        Dim page As Bitmap = Nothing

        ' HandleModals closes every box the print opens and counts them; exactly one, titled
        ' Προειδοποίηση, must appear.
        Dim warnings = HandleModals(Of Form)(Sub() page = PrintedImage(AddressOf report.Print), Sub(box) Assert.Equal("Προειδοποίηση", box.Text))

        Assert.Equal(1, warnings)
        ' Amount crosses the right margin and is cut to end on it, its Width set to the room that
        ' is left.
        Assert.Equal(right - amount.StartX, amount.Width)
        ' Only Since, the column after the clipped one, is marked over the margin and skipped.
        Assert.Equal({False, False, True}, {name.IsOverRightMargin, amount.IsOverRightMargin, since.IsOverRightMargin})
        ' A column of pixels 10 right of the margin crosses nothing dark, while 10 left of it the
        ' lines and text give more than three stretches.
        Assert.Equal(0, DarkRuns(page, right + 10))
        Assert.True(DarkRuns(page, right - 10) > 3)

        ' Printed again with the columns narrowed, the skipped one prints, clipped as the last column.
        amount.Width = 50
        since.Width = 300
        report.DisplayMessageWhenFieldIsOverMargin = False
        PreviewPages(report)
        ' Since's Width of 300 is replaced by the room left up to the margin, and all the flags
        ' are cleared again.
        Assert.Equal(right - since.StartX, since.Width)
        Assert.Equal({False, False, False}, {name.IsOverRightMargin, amount.IsOverRightMargin, since.IsOverRightMargin})

        ' A first column wider than the page is clipped and printed; only the next ones are skipped.
        report.AutoAA.Details.Width = 1000
        Dim text = PrintedText(AddressOf report.Print)
        Assert.Contains("Α/Α", text)
        ' Not even Name's header prints, since the column is skipped whole.
        Assert.DoesNotContain("Name", text)
    End Sub

    <Fact>
    Public Sub Lines_FollowTheirOptions()
        Dim report = NewReport(3, "Name")
        ' Without the footer's texts, only lines cross the columns of pixels below.
        Dim pageNumber = report.PrintPageNumber
        pageNumber.Enabled = False
        report.PrintPageNumber = pageNumber
        Dim printDate = report.PrintDate
        printDate.Enabled = False
        report.PrintDate = printDate
        report.PrintVerticalLineOnLeftMargin = True
        report.PrintVerticalLineOnRightMargin = True
        Dim bounds As Rectangle
        AddHandler report.PrintDoc.PrintPage, Sub(sender, e) bounds = e.MarginBounds

        ' Title, header, three detail lines and the footer line, all across the page.
        Dim page = PrintedImage(AddressOf report.Print)
        Assert.Equal(6, DarkRuns(page, bounds.Right - 5))
        ' The left and right margin lines still reach 40 above the bottom margin, below the three
        ' detail lines.
        Assert.True(IsDark(page, bounds.Left, bounds.Bottom - 40))
        Assert.True(IsDark(page, bounds.Right, bounds.Bottom - 40))

        report.PrintDetailLines = False
        report.PrintFooterLine = False
        report.PrintLineOnFieldsOnly = True
        report.PrintRemainingVerticalLinesOnMargins = False
        page = PrintedImage(AddressOf report.Print)
        ' 70 lies inside the 80-wide Name column, where the field's lines are still drawn.
        Dim fieldX = CInt(report.Columns("Name").StartX + 70)
        ' With detail and footer lines off and lines on fields only, nothing crosses the page near
        ' the right margin.
        Assert.Equal(0, DarkRuns(page, bounds.Right - 5))
        Assert.Equal(2, DarkRuns(page, fieldX))
        ' Without the remaining vertical lines, the left margin line no longer reaches down there.
        Assert.False(IsDark(page, bounds.Left, bounds.Bottom - 40))
    End Sub

    <Fact>
    Public Sub Footer_PrintsTheDateAndThePageNumberWhenEnabled()
        Dim report = NewReport(1, "Name")
        Dim pageNumber = report.PrintPageNumber
        ' DisplayTotalPages adds the total, giving "1 / 1" for a single page.
        pageNumber.DisplayTotalPages = True
        report.PrintPageNumber = pageNumber
        Dim footer = PrintedText(AddressOf report.Print)
        ' The footer ends the text: the date first, then the page number on the same line.
        Assert.Matches("Ημερ/νία εκτύπωσης : " & Regex.Escape(Today.ToShortDateString()) & "\s+Σελίδα : 1 / 1\s*$", footer)

        pageNumber.Enabled = False
        report.PrintPageNumber = pageNumber
        Dim printDate = report.PrintDate
        printDate.Enabled = False
        report.PrintDate = printDate
        footer = PrintedText(AddressOf report.Print)
        Assert.DoesNotContain("Σελίδα", footer)
        Assert.DoesNotContain("Ημερ/νία", footer)
    End Sub

End Class
