''' <summary>The column list, a column's copy, and the formats of its cells.</summary>
Public Class ColumnsAndFormatsTests

    <Fact>
    Public Sub Columns_AddInsertFindRemoveAndReachItemsByIndexOrName()
        Dim report As New clsPrinting.clsPrinting
        Dim columns = report.Columns
        Dim a As New ColumnPrintItem With {.ColumnName = "A"}, b As New ColumnPrintItem With {.ColumnName = "B"}, c As New ColumnPrintItem With {.ColumnName = "C"}

        Assert.True(columns.Add(a))
        Assert.True(columns.Add(b))
        ' Add with an index inserts there, so C goes first and the list reads C A B; index 9 lies
        ' past the three items, so that Add returns False and adds nothing.
        Assert.True(columns.Add(0, c))
        Assert.False(columns.Add(9, New ColumnPrintItem))
        ' String.Join uses each item's ToString, which the test expects to be the ColumnName, as
        ' the copy test also relies on.
        Assert.Equal("C A B", String.Join(" ", columns.Cast(Of ColumnPrintItem)()))

        ' Find gives the zero-based position, 2 for B in C A B, and -1 for a name not in the list.
        Assert.Equal(2, columns.Find("B"))
        Assert.Equal(-1, columns.Find("Z"))
        Assert.Same(a, columns(1))
        Assert.Same(b, columns("B"))
        ' An index or name that matches nothing gives Nothing rather than an exception.
        Assert.Null(columns(-1))
        Assert.Null(columns("Z"))
        Dim b2 As New ColumnPrintItem With {.ColumnName = "B2"}
        ' Setting by name replaces the item in that name's place, so B2 sits at index 2 where B
        ' was.
        columns("B") = b2
        Assert.Same(b2, columns(2))

        Assert.True(columns.Remove(a))
        Assert.False(columns.Remove(a))
        Assert.Equal("C B2", String.Join(" ", columns.Cast(Of ColumnPrintItem)()))
    End Sub

    <Fact>
    Public Sub GetItem_CopiesTheColumnWithFormatsOfItsOwn()
        Dim source As New ColumnPrintItem With {.ColumnName = "Debt", .HeaderText = "Χρέος", .Width = 40, .NbrOfCharacters = 7, .SampleText = "99.999", .IsOverRightMargin = True,
            .UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.Character, .MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.BySampleText}
        source.DelimiterCharacter.Character = "*"
        source.DetailFormat.Alignment = AlignmentEnum.Right

        Dim copy As New ColumnPrintItem
        copy.GetItem(source)
        ' A colour set on the copy must not reach the source, so GetItem has to give the copy a
        ' DetailFormat of its own; the source keeps its Black.
        copy.DetailFormat.ForeColor = Color.Red

        Assert.Equal({"Debt", "Χρέος", "40", "7", "99.999", "*", "Character", "BySampleText", "Right"},
                     {copy.ToString(), copy.HeaderText, CStr(copy.Width), CStr(copy.NbrOfCharacters), copy.SampleText, copy.DelimiterCharacter.Character, copy.UseDelimiter.ToString(), copy.MeasureColumnWidth.ToString(), copy.DetailFormat.Alignment.ToString()})
        ' IsOverRightMargin is not carried over: the copy stays False though the source is True.
        Assert.False(copy.IsOverRightMargin)
        Assert.Equal(Color.Black, source.DetailFormat.ForeColor)
    End Sub

    <Fact>
    Public Sub FormatPrint_BuildsItsFontInTheReportsUnit_ItsCopyKeepsTheSourceUnit()
        Dim report As New clsPrinting.clsPrinting
        Using pixels As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
            Dim format As New FormatPrint(pixels, Color.Blue, AlignmentEnum.Center)
            ' The font is rebuilt in points, keeping the number 12 and the bold style rather than
            ' converting the size from pixels.
            Assert.Equal(GraphicsUnit.Point, format.Font.Unit)
            Assert.Equal(12, format.Font.Size)
            Assert.True(format.Font.Bold)

            format.Font = pixels
            ' Assigned through the Font property, the pixel font stays as it is, and the copy
            ' constructor keeps that unit.
            Assert.Equal(GraphicsUnit.Pixel, New FormatPrint(format).Font.Unit)
        End Using
    End Sub

    <Fact>
    Public Sub GetBooleanString_TranslatesByTheFormatPassedIn()
        Dim format As New FormatPrint
        ' Enum.GetValues lists the members in the order of their values, so each expected pair
        ' below belongs to one member in that order.
        Dim words = [Enum].GetValues(GetType(FormatPrint.BooleanTranslateEnum)).Cast(Of FormatPrint.BooleanTranslateEnum)().
            Select(Function(f) format.GetBooleanString(True, f) & "/" & format.GetBooleanString(False, f))
        Assert.Equal({"ν/", "Ναι/Όχι", "Yes/No", "Ισχύει/Δεν ισχύει", "Αληθές/Ψευδές", "True/False"}, words)
    End Sub

    <Fact>
    Public Sub ContentFormats_ApplyToDetailCellsOnly()
        ' Rows i = 1 and 2 give Amount 1000.5 and 2001, Since 2026-01-02 and 2026-01-03, and Paid
        ' False and True.
        Dim report = NewReport(2, "Amount", "Since", "Paid")
        Dim amount = report.Columns("Amount")
        ' The header gets a number format too, yet the header row expected below still reads
        ' 1234.5, so only detail cells are formatted.
        amount.HeaderText = "1234.5"
        amount.HeaderFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsNumberFormat
        amount.HeaderFormat.ContentFormat = "#,###"
        amount.DetailFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsNumberFormat
        amount.DetailFormat.ContentFormat = "#,###"
        report.Columns("Since").DetailFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsDateFormat
        report.Columns("Since").DetailFormat.ContentFormat = "yyyy-MM-dd"
        report.Columns("Paid").DetailFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsBooleanFormat
        report.Columns("Paid").DetailFormat.BooleanTranslateFormat = FormatPrint.BooleanTranslateEnum.YesNo

        Dim text = PrintedText(AddressOf report.Print)

        Assert.Matches("(?m)^\s*Α/Α\s+1234\.5\s+Since\s+Paid\s*$", text)
        ' 1000.5 under #,### rounds to 1,001 and False translates to No; in the next row 2001
        ' prints as 2,001 and True as Yes.
        Assert.Matches("(?m)^\s*1\s+1,001\s+2026-01-02\s+No\s*$", text)
        Assert.Matches("(?m)^\s*2\s+2,001\s+2026-01-03\s+Yes\s*$", text)
    End Sub

End Class
