' A Windows form that loads the customer table from a local Access database into a DataView when
' it opens. A button then configures a shared clsPrinting report and shows a print preview of that
' view. The configuration covers the title, header colours, automatic row numbering, pens, page
' numbering and five columns. The report object persists between clicks, and its columns are
' cleared after each preview so every click rebuilds the same layout.
Option Explicit On 

Imports System.Drawing.Printing
Imports clsPrinting
Imports clsPrinting.clsPrinting


Partial Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Entry point: starts the message loop with a new form, which ends when that form closes.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub


    ''' <summary>
    ''' The data source is a bare file name with no folder.
    ''' </summary>
    Private ReadOnly strConn As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=ETAIREIA_XYZ.MDB"
    Private daPelates As System.Data.OleDb.OleDbDataAdapter
    Private dsPelates As DataSet

    Private PelatesView As DataView

    ''' <summary>
    ''' One report instance is kept for the form's lifetime, so settings assigned on one click are
    ''' still present on the next.
    ''' </summary>
    Private objReport As New clsPrinting.clsPrinting
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        daPelates = New System.Data.OleDb.OleDbDataAdapter("Select * from ΠΕΛΑΤΕΣ_ΕΞΩΤ", strConn)
        dsPelates = New DataSet()
        ' Fill opens and closes the connection itself. It stores the rows under the table name
        ' "Pelates", which the next line uses to look the table up.
        daPelates.Fill(dsPelates, "Pelates")
        PelatesView = New DataView(dsPelates.Tables("Pelates"))
        ' Printing errors raised by the report are routed to a message box rather than thrown back
        ' into the click handler.
        AddHandler objReport.OnErrorPrinting, AddressOf objReport_OnError
    End Sub

    Private Sub objReport_OnError(ByVal ErrMsg As String)
        ' The style flags are summed: Critical (16) plus OKOnly (0).
        MsgBox(ErrMsg, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Εκτύπωση")
    End Sub

    Private Sub btnCreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateReport.Click
        Dim Title As TitleStruct
        Title.Title = "ΠΕΛΑΤΕΣ ΕΞΩΤΕΡΙΚΟΥ"
        ' The title format is built from the report's current title format, so only the colour
        ' differs from it.
        Title.TitleFormat = New FormatPrint(objReport.Title.TitleFormat)
        Title.TitleFormat.ForeColor = System.Drawing.Color.Blue
        objReport.Title = Title

        Dim objHeader As New FormatPrint(objReport.HeaderFormat)
        objHeader.ForeColor = Color.Green
        objReport.HeaderFormat = objHeader

        Dim AA As New AutoAAStruct
        AA.Enabled = True
        AA.StartFrom = 1
        AA.Details = objReport.AutoAA.Details
        ' Runs after the report's header colour is set to green above, so the numbering header is
        ' green too; reordering these steps would pick up the previous colour.
        AA.Details.HeaderFormat.ForeColor = objReport.HeaderFormat.ForeColor
        AA.Details.UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.VerticalLine
        ' Passing the report's PrintUnit makes the font size be measured in the same unit the
        ' report prints with.
        AA.Details.DetailFormat.Font = New System.Drawing.Font(objReport.AutoAA.Details.DetailFormat.Font.FontFamily, objReport.AutoAA.Details.DetailFormat.Font.Size, FontStyle.Bold, objReport.PrintUnit)
        objReport.AutoAA = AA

        objReport.DataSource = PelatesView

        objReport.PrintVerticalLineOnLeftMargin = True
        objReport.PrintVerticalLineOnRightMargin = True

        ' Read, change, assign back: only the final assignment hands the new detail-line pen to
        ' the report.
        Dim objPens As PensPrintingStruct = objReport.PensPrinting
        objPens.PenForDetailLine = New Pen(Color.Red)
        objReport.PensPrinting = objPens

        objReport.SpaceWidth = 10
        objReport.PrintLineOnFieldsOnly = True
        objReport.PrintFooterLine = True

        objReport.PrintVerticalLineOnRightMargin = False
        objReport.PrintRemainingVerticalLinesOnMargins = True

        Dim pbPageNumber As PrintPageNumberStruct = objReport.PrintPageNumber
        pbPageNumber.DisplayTotalPages = True
        objReport.PrintPageNumber = pbPageNumber

        Dim Col As ColumnPrintItem
        Col = New ColumnPrintItem
        With Col
            .ColumnName = "CompanyName"
            .HeaderText = "Εταιρεία"
            .HeaderFormat = New FormatPrint(objReport.HeaderFormat)
            .DetailFormat = New FormatPrint(objReport.DetailFormat)
            .DetailFormat.Font = New Font("Arial", 12, FontStyle.Regular, objReport.PrintUnit)
            ' ByPoints columns take their size from Width, while the Country column below uses
            ' ByCharacters with NbrOfCharacters instead.
            .MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByPoints
            .Width = 110
            .UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.VerticalLine
        End With
        objReport.Columns.Add(Col)

        Col = New ColumnPrintItem
        With Col
            .ColumnName = "Address"
            .HeaderText = "Διεύθυνση"
            .HeaderFormat = New FormatPrint(objReport.HeaderFormat)
            .DetailFormat = New FormatPrint(objReport.DetailFormat)
            .MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByPoints
            .Width = 100
            .UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.Character
            ' The delimiter character is used because this column's delimiter type is Character
            ' rather than VerticalLine.
            .DelimiterCharacter.Character = "*"
        End With
        objReport.Columns.Add(Col)

        Col = New ColumnPrintItem
        With Col
            .ColumnName = "Country"
            .HeaderText = "Χώρα"
            .HeaderFormat = New FormatPrint(objReport.HeaderFormat)
            .DetailFormat = New FormatPrint(objReport.DetailFormat)
            .HeaderFormat.Alignment = AlignmentEnum.Center
            .DetailFormat.Alignment = AlignmentEnum.Center
            .MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByCharacters
            .NbrOfCharacters = 8
            .UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.VerticalLine
        End With
        objReport.Columns.Add(Col)

        Col = New ColumnPrintItem
        With Col
            .ColumnName = "Debt"
            .HeaderText = "Χρέος"
            .HeaderFormat = New FormatPrint(objReport.HeaderFormat.Font, Color.Red, AlignmentEnum.Right)
            ' Read as a .NET custom numeric format, "#,###" groups thousands and drops decimals,
            ' so 12345.6 shows as 12,346.
            .DetailFormat = New FormatPrint(objReport.DetailFormat.Font, objReport.DetailFormat.ForeColor, AlignmentEnum.Right, FormatPrint.ContentFormatTypeEnum.IsNumberFormat, "#,###")
            .MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByPoints
            .Width = 40
            .UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.VerticalLine
        End With
        objReport.Columns.Add(Col)

        Col = New ColumnPrintItem
        With Col
            .ColumnName = "IsCritical"
            .HeaderText = "Κρίσιμος;"
            .HeaderFormat = New FormatPrint(objReport.HeaderFormat)
            .HeaderFormat.Alignment = AlignmentEnum.Center
            .DetailFormat = New FormatPrint(objReport.DetailFormat)
            .DetailFormat.Alignment = AlignmentEnum.Center
            ' The cell values are treated as booleans and printed using the TrueFalse translation
            ' instead of their raw text.
            .DetailFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsBooleanFormat
            .DetailFormat.BooleanTranslateFormat = FormatPrint.BooleanTranslateEnum.TrueFalse
            .MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByPoints
            .Width = 60
            .UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.VerticalLine
            ' Only this column's separator line is drawn thicker and in green; the other columns
            ' keep the default line.
            .DelimiterVerticalLine.Width = 1.5
            .DelimiterVerticalLine.Color = Color.Green
        End With
        objReport.Columns.Add(Col)

        objReport.PrintDoc.DocumentName = "Προεπισκόπηση πελατών εξωτερικού"
        objReport.PrintPreview()

        ' Without clearing, the next click would add all five columns again after the ones left
        ' from this preview.
        objReport.Columns.Clear()
    End Sub
End Class
