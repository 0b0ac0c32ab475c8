Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' Prints a DataView as a paginated table through PrintDoc. Set Columns and the other properties,
''' then call Print or PrintPreview. Errors are reported through OnErrorPrinting and are not thrown
''' to the caller.
''' </summary>
<AttributeUsage(AttributeTargets.All)> Public Class clsPrinting

    'Metavlites

    Dim _NbrOfDataRows As Integer 'Arithmos grammwn dedomenwn
    Dim _DataRowNbr As Integer 'H epomenh grammh dedomenwn pou tha ektypwthei
    Dim _ErrorMsg As String 'To mhnyma tou lathous
    Dim _HeaderHeight As Double 'To ypsos twn epikefalidwn
    Dim _DetailHeight As Double 'To ypsos twn grammwn dedomenwn
    Dim _FooterHeight As Double 'To ypsos tou yposelidou
    Dim _StringFormat As StringFormat 'Xrisimopoieitai stis MeasureString gia na min anadiplwnetai to keimeno
    ''' <summary>
    ''' The top y of the current band. The vertical delimiters and margin lines start there.
    ''' </summary>
    Dim _yDelim As Single 'H thesh y apo thn opoia ksekinoun oi kathetes grammes
    Dim _MaxX As Double 'To dexi akro twn orizontiwn grammwn
    Dim _TotalPages As Integer 'To synolo twn selidwn ektyposis
    Dim _objDataView As DataView 'H pigi dedomenwn
    Dim _Title As TitleStruct
    Dim _HeaderFormat As FormatPrint
    Dim _DetailFormat As FormatPrint
    Dim _PageOrientation As PageOrientationEnum
    Dim _PageMargins As PageMarginsStruct
    Dim _PageMarginsDefault As PageMarginsStruct
    Dim _AutoAA As AutoAAStruct
    Dim _PrintDetailLines As Boolean
    Dim _PrintFooterLine As Boolean
    Dim _PrintDate As PrintDateStruct
    Dim _PrintPageNumber As PrintPageNumberStruct
    Dim _PrintVerticalLineOnLeftMargin As Boolean
    Dim _PrintVerticalLineOnRightMargin As Boolean
    Dim _VerticalLineOnLeftMargin As ColumnPrintItem.VerticalLineStruct
    Dim _VerticalLineOnRightMargin As ColumnPrintItem.VerticalLineStruct
    Dim _PrintUnit As GraphicsUnit
    Dim _PensPrinting As PensPrintingStruct
    Dim _SpaceWidth As Integer
    Dim _PrintLineOnFieldsOnly As Boolean
    Dim _PrintRemainingVerticalLinesOnMargins As Boolean
    Dim _DisplayMessageWhenFieldIsOverMargin As Boolean

    Public Event OnErrorPrinting(ByVal ErrorMessage As String) 'To event pou pernei to mhnyma tou lathous
    Public Columns As ColumnsPrinting 'H collection twn stilwn. Oi stiles einai objects tis ColumnPrintItem
    Public PrintDoc As PrintDocument 'To PrintDocument object tou .Net Framework

    'Enums kai Structs

    Public Enum PageOrientationEnum
        Portrait = 1
        Landscape = 2
    End Enum

    Public Enum AlignmentEnum
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Structure TitleStruct
        Dim Title As String
        Dim TitleFormat As FormatPrint
    End Structure

    Public Structure PrintDateStruct
        Dim Enabled As Boolean
        Dim DateLabel As String
        Dim DateString As String
        Dim DateFormat As FormatPrint
    End Structure

    Public Structure PrintPageNumberStruct
        Dim Enabled As Boolean
        Dim DisplayTotalPages As Boolean 'An tha typwnetai kai to synolo twn selidwn
        Dim PageLabel As String
        Dim PageNumber As Integer
        Dim PageNumberFormat As FormatPrint
    End Structure

    Public Structure PageMarginsStruct
        Dim Portrait As Printing.Margins
        Dim Landscape As Printing.Margins
    End Structure

    Public Structure AutoAAStruct
        Dim Enabled As Boolean
        Dim StartFrom As Integer
        Dim AA As Integer
        Dim Details As ColumnPrintItem
    End Structure

    Public Structure PensPrintingStruct
        Dim PenForDetailLine As Pen
        Dim PenForHeadFootLine As Pen
        Dim PenForDetailLineWidth As Single
        Dim PenForDetailLineHeight As Single
        Dim PenForHeadFootWidth As Single
        Dim PenForHeadFootLineHeight As Single
    End Structure

    'Properties

    <System.ComponentModel.Description("Η πηγή δεδομένων για την εκτύπωση"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always), _
    System.ComponentModel.Browsable(False)> Public Property DataSource() As DataView

        Get
            Return _objDataView
        End Get

        Set(ByVal Value As DataView)
            Try
                _objDataView = Value
            Catch ex As Exception
                _ErrorMsg = "Δεν μπορώ να καθορίσω την πηγή δεδομένων" & ControlChars.CrLf & ex.Message
                RaiseEvent OnErrorPrinting(_ErrorMsg)
            End Try
        End Set

    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Τίτλος εκτύπωσης"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property Title() As TitleStruct
        Get
            Return _Title
        End Get

        Set(ByVal Value As TitleStruct)
            _Title = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Γενική Μορφοποίηση επικεφαλίδων στηλών"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property HeaderFormat() As FormatPrint
        Get
            Return _HeaderFormat
        End Get
        Set(ByVal Value As FormatPrint)
            With Value
                ' Stores a new FormatPrint built from the value's members rather than the caller's
                ' instance.
                _HeaderFormat = New FormatPrint(.Font, .ForeColor, .Alignment, .ContentFormatType, .ContentFormat, .BooleanTranslateFormat)
            End With
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Γενική Μορφοποίηση στηλών"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property DetailFormat() As FormatPrint
        Get
            Return _DetailFormat
        End Get
        Set(ByVal Value As FormatPrint)

            With Value
                _DetailFormat = New FormatPrint(.Font, .ForeColor, .Alignment, .ContentFormatType, .ContentFormat, .BooleanTranslateFormat)
            End With

        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Προσανατολισμός σελίδας"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PageOrientation() As PageOrientationEnum
        Get
            Return _PageOrientation
        End Get
        Set(ByVal Value As PageOrientationEnum)
            _PageOrientation = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Τρέχοντα Περιθώρια σελίδας"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PageMarginsCurrent() As PageMarginsStruct
        Get
            Return _PageMargins
        End Get
        Set(ByVal Value As PageMarginsStruct)
            Try
                'Den exei oristei kanena
                If (Value.Portrait Is Nothing And Value.Landscape Is Nothing) Then Exit Property
                'Exei oristei to Portrait
                If (Not Value.Portrait Is Nothing) Then
                    _PageMargins.Portrait = Value.Portrait
                End If
                'Exei oristei to Landscape
                If (Not Value.Landscape Is Nothing) Then
                    _PageMargins.Landscape = Value.Landscape
                End If
            Catch ex As Exception
                _ErrorMsg = "Δεν μπορώ να καθορίσω τα τρέχοντα περιθώρια της σελίδας" & ControlChars.CrLf & ex.Message
                RaiseEvent OnErrorPrinting(_ErrorMsg)
            End Try
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Προεπιλεγμένα Περιθώρια σελίδας"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PageMarginsDefault() As PageMarginsStruct
        Get
            Return _PageMarginsDefault
        End Get
        Set(ByVal Value As PageMarginsStruct)
            Try
                'Den exei oristei kanena
                If (Value.Portrait Is Nothing And Value.Landscape Is Nothing) Then Exit Property
                'Exei oristei to Portrait
                If (Not Value.Portrait Is Nothing) Then
                    _PageMarginsDefault.Portrait = Value.Portrait
                End If
                'Exei oristei to Landscape
                If (Not Value.Landscape Is Nothing) Then
                    _PageMarginsDefault.Landscape = Value.Landscape
                End If
            Catch ex As Exception
                _ErrorMsg = "Δεν μπορώ να καθορίσω τα προεπιλεγμένα περιθώρια της σελίδας" & ControlChars.CrLf & ex.Message
                RaiseEvent OnErrorPrinting(_ErrorMsg)
            End Try
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Χαρακτηριστικά Αυτόματης Αρίθμησης Εγγραφών."), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property AutoAA() As AutoAAStruct
        Get
            Return _AutoAA
        End Get
        Set(ByVal Value As AutoAAStruct)
            _AutoAA = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Να τυπωθούν γραμμές διαχωριστικές μεταξύ των γραμμών δεδομένων;"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintDetailLines() As Boolean
        Get
            Return _PrintDetailLines
        End Get
        Set(ByVal Value As Boolean)
            _PrintDetailLines = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Να τυπωθεί η γραμμή του Footer;"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintFooterLine() As Boolean
        Get
            Return _PrintFooterLine
        End Get
        Set(ByVal Value As Boolean)
            _PrintFooterLine = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Να τυπωθεί η ημερομηνία τρέχουσα ή οριζόμενη;"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintDate() As PrintDateStruct
        Get
            Return _PrintDate
        End Get
        Set(ByVal Value As PrintDateStruct)
            _PrintDate = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Να τυπωθεί ο αριθμός σελίδας;"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintPageNumber() As PrintPageNumberStruct
        Get
            Return _PrintPageNumber
        End Get
        Set(ByVal Value As PrintPageNumberStruct)
            _PrintPageNumber = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("H μονάδα μέτρησης εκτύπωσης"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintUnit() As GraphicsUnit
        Get
            Return _PrintUnit
        End Get
        Set(ByVal Value As GraphicsUnit)
            _PrintUnit = Value
            PrintUnitCurrent = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Η μορφή των γραμμών εκτύπωσης"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PensPrinting() As PensPrintingStruct
        Get
            Return _PensPrinting
        End Get
        Set(ByVal Value As PensPrintingStruct)
            _PensPrinting = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("To πλάτος του διαχωριστικού κενού"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property SpaceWidth() As Single
        Get
            Return _SpaceWidth
        End Get
        Set(ByVal Value As Single)
            ' Zero and negative values are ignored. CInt rounds halves to even, so 2.5 becomes 2
            ' and 3.5 becomes 4.
            If (Value > 0) Then
                _SpaceWidth = CInt(Value)
            End If
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Να τυπωθεί κάθετη γραμμή στο αριστερό περιθώριο"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintVerticalLineOnLeftMargin() As Boolean
        Get
            Return _PrintVerticalLineOnLeftMargin
        End Get
        Set(ByVal Value As Boolean)
            _PrintVerticalLineOnLeftMargin = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Να τυπωθεί κάθετη γραμμή στο δεξί περιθώριο"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintVerticalLineOnRightMargin() As Boolean
        Get
            Return _PrintVerticalLineOnRightMargin
        End Get
        Set(ByVal Value As Boolean)
            _PrintVerticalLineOnRightMargin = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Τα χαρακτηριστικά της κάθετης γραμμής στο αριστερό περιθώριο"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property VerticalLineOnLeftMargin() As ColumnPrintItem.VerticalLineStruct
        Get
            Return _VerticalLineOnLeftMargin
        End Get
        Set(ByVal Value As ColumnPrintItem.VerticalLineStruct)
            _VerticalLineOnLeftMargin = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Τα χαρακτηριστικά της κάθετης γραμμής στο δεξί περιθώριο"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property VerticalLineOnRightMargin() As ColumnPrintItem.VerticalLineStruct
        Get
            Return _VerticalLineOnRightMargin
        End Get
        Set(ByVal Value As ColumnPrintItem.VerticalLineStruct)
            _VerticalLineOnRightMargin = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Αν θα τυπώνεται γραμμή μόνο στα πεδία ή σε όλο το πλάτος της σελίδας"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintLineOnFieldsOnly() As Boolean
        Get
            Return _PrintLineOnFieldsOnly
        End Get
        Set(ByVal Value As Boolean)
            _PrintLineOnFieldsOnly = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Να τυπώνονται οι κάθετες γραμμές των περιθωρίων μέχρι το υποσέλιδο για τις απομένουσες κενές γραμμές της τελευταίας σελίδας του report;"), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property PrintRemainingVerticalLinesOnMargins() As Boolean
        Get
            Return _PrintRemainingVerticalLinesOnMargins
        End Get
        Set(ByVal Value As Boolean)
            _PrintRemainingVerticalLinesOnMargins = Value
        End Set
    End Property

    <System.ComponentModel.BrowsableAttribute(False), _
    System.ComponentModel.Description("Nα τυπώνει προειδοποιητικό μήνυμα όταν το πλάτος ενός πεδίου υπερβαίνει το δεξί περιθώριο; "), _
    System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Always)> Public Property DisplayMessageWhenFieldIsOverMargin() As Boolean
        Get
            Return _DisplayMessageWhenFieldIsOverMargin
        End Get
        Set(ByVal Value As Boolean)
            _DisplayMessageWhenFieldIsOverMargin = Value
        End Set
    End Property

    'Functions

    Public Sub New()

        Try

            'Initialize Public Variables

            PrintUnit = GraphicsUnit.Point

            'Arxikopoiisi olwn twn Property values me ta proepilegmena xaraktiristika ektypwshs

            '1-Title values

            Dim fontTemp As New Font("Arial", 14, FontStyle.Bold, _PrintUnit) 'Temporary font

            _Title.Title = "ΚΑΤΑΛΟΓΟΣ"
            _Title.TitleFormat = New FormatPrint(fontTemp, Color.Black, AlignmentEnum.Center)

            'Temporary font dispose
            fontTemp.Dispose()

            '2-Header values

            fontTemp = New Font("Arial", 10, FontStyle.Bold, _PrintUnit) 'Temporary font
            _HeaderFormat = New FormatPrint(fontTemp, Color.Black, AlignmentEnum.Left)

            'Temporary font dispose
            fontTemp.Dispose()

            '3-Details values

            fontTemp = New Font("Arial", 10, FontStyle.Regular, _PrintUnit) 'Temporary font
            _DetailFormat = New FormatPrint(fontTemp, Color.Black, AlignmentEnum.Left)

            'Temporary font dispose
            fontTemp.Dispose()

            '4-Print date values

            fontTemp = New Font("Arial", 9, FontStyle.Regular, _PrintUnit) 'Temporary font

            _PrintDate.Enabled = True
            _PrintDate.DateLabel = "Ημερ/νία εκτύπωσης : "
            _PrintDate.DateString = CStr(Today)
            _PrintDate.DateFormat = New FormatPrint(fontTemp, Color.Black, AlignmentEnum.Left, FormatPrint.ContentFormatTypeEnum.IsDateFormat, "Short Date")

            '5-Print Page Number Values

            _PrintPageNumber.Enabled = True

            _PrintPageNumber.DisplayTotalPages = False
            _PrintPageNumber.PageLabel = "Σελίδα : "
            _PrintPageNumber.PageNumber = 1
            _PrintPageNumber.PageNumberFormat = New FormatPrint(fontTemp, Color.Black, AlignmentEnum.Right, FormatPrint.ContentFormatTypeEnum.IsNumberFormat, "###")

            'Temporary font dispose

            fontTemp.Dispose()

            '6-AutoAA values

            _AutoAA.Enabled = True
            _AutoAA.StartFrom = 1

            ' The name "Α/Α" is the one PrintDetailLine checks to print the counter, so it must
            ' match. ByPoints keeps the fixed width of 25.
            _AutoAA.Details = New ColumnPrintItem
            _AutoAA.Details.ColumnName = "Α/Α"
            _AutoAA.Details.HeaderText = "Α/Α"
            _AutoAA.Details.HeaderFormat = New FormatPrint(_HeaderFormat.Font, Color.Black, AlignmentEnum.Right)
            _AutoAA.Details.Width = 25
            _AutoAA.Details.DetailFormat = New FormatPrint(_DetailFormat.Font, Color.Black, AlignmentEnum.Right, FormatPrint.ContentFormatTypeEnum.IsNumberFormat, "###")
            _AutoAA.Details.MeasureColumnWidth = ColumnPrintItem.MeasureColumnWidthEnum.ByPoints

            '7-Datasource Values

            _objDataView = New DataView

            '8-Collection of Columns to be printed

            Columns = New ColumnsPrinting

            '9-Printing Page orientation Values

            _PageOrientation = PageOrientationEnum.Portrait

            '10-Page Margins Values

            _PageMargins.Portrait = New Margins(30, 270, 20, 380)
            _PageMargins.Landscape = New Margins(30, 370, 20, 280)

            _PageMarginsDefault.Portrait = New Margins(30, 270, 20, 380)
            _PageMarginsDefault.Landscape = New Margins(30, 370, 20, 280)

            '11-Various Values

            PrintDetailLines = True
            PrintFooterLine = True
            _SpaceWidth = 5 'Se monades ths trexousas monadas metrhshs
            _PrintVerticalLineOnLeftMargin = False
            _PrintVerticalLineOnRightMargin = False
            _VerticalLineOnLeftMargin.Color = Color.Black
            _VerticalLineOnLeftMargin.Width = 2
            _VerticalLineOnRightMargin.Color = Color.Black
            _VerticalLineOnRightMargin.Width = 2
            _PrintLineOnFieldsOnly = False
            _PrintRemainingVerticalLinesOnMargins = True
            _DisplayMessageWhenFieldIsOverMargin = False

            '12-Printing Pens values

            _PensPrinting.PenForDetailLineWidth = 1
            _PensPrinting.PenForHeadFootWidth = 2

            _PensPrinting.PenForDetailLine = New Pen(Color.Black, _PensPrinting.PenForDetailLineWidth)
            _PensPrinting.PenForHeadFootLine = New Pen(Color.Black, _PensPrinting.PenForHeadFootWidth)

            _PensPrinting.PenForDetailLine.DashStyle = Drawing2D.DashStyle.Solid
            _PensPrinting.PenForHeadFootLine.DashStyle = Drawing2D.DashStyle.Solid

            ' These heights are the vertical gaps added after each line is drawn. They are
            ' separate from the pen widths above.
            _PensPrinting.PenForDetailLineHeight = 3
            _PensPrinting.PenForHeadFootLineHeight = 6

            '13-StringFormat Value

            _StringFormat = New StringFormat(StringFormatFlags.NoWrap)

            '14-Printing Document Object Value

            PrintDoc = New PrintDocument

            '15-Associate PrintDocument object with Event Handlers

            AddHandler PrintDoc.BeginPrint, AddressOf Me.PrintDoc_BeginPrint
            AddHandler PrintDoc.PrintPage, AddressOf Me.PrintDoc_PrintPage
            AddHandler PrintDoc.EndPrint, AddressOf Me.PrintDoc_EndPrint

        Catch ex As Exception
            _ErrorMsg = "Δεν μπορώ να δημιουργήσω αντικείμενο της κλάσης clsPrinting" & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
        End Try

    End Sub

    Public Sub PrintPreview()

        'Emfanizei to report se parathyro proepiskophshs

        Try

            'An den yparxei kamia stili, den ginetai proepiskophsh

            If (Me.Columns.Count = 0) Then Exit Sub

            Dim previewDialog As New PrintPreviewDialog

            previewDialog.Document = PrintDoc
            previewDialog.WindowState = FormWindowState.Maximized

            'Emfanizei to Modal Dialog tou Preview se maximized mode
            ' The preview may leave its own print controller on the document: it gets its own back.
            Dim ownController As PrintController = PrintDoc.PrintController
            previewDialog.ShowDialog()
            PrintDoc.PrintController = ownController

            ' The dialog is disposed only after the modal window closes.
            previewDialog.Dispose()

        Catch ex As Exception
            _ErrorMsg = "Πρόβλημα στην προεπισκόπηση της εκτύπωσης" & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
        End Try

    End Sub

    Public Sub Print()

        'Ektypwnei to report ston proepilegmeno ektypwth

        Try

            'An den yparxoun stiles, den ginetai ektypwsh

            If (Me.Columns.Count = 0) Then Exit Sub

            'Initiate the printing.

            PrintDoc.Print()

        Catch ex As Exception
            _ErrorMsg = "Πρόβλημα στην εκκίνηση της εκτύπωσης" & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
        End Try

    End Sub

#Region "Event procedures for the automatically generated PrintDocument object"

    Private Sub PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)

        'The BeginPrint Event is the first Event raised when the Print Method is called.
        'It is used to reset the variables used when printing and to set the DefaultPageSettings

        Try

            ' Every counter is reset here because preview and print share the same PrintDocument.
            ' Without the reset, a print after a preview would start at the row, A/A number and
            ' page where the preview stopped.
            _NbrOfDataRows = _objDataView.Count 'Plithos twn grammwn dedomenwn
            _DataRowNbr = 0 'Index ths epomenhs grammhs tou DataView

            _AutoAA.AA = _AutoAA.StartFrom 'Arxikopoiei ton metrhth tou A/A
            _PrintPageNumber.PageNumber = 1 'Arxikopoiei ton arithmo selidas

            'Check to see if AutoAA is Enabled, if so then add it to the Column Printing Collection

            If AutoAA.Enabled Then Columns.Add(0, AutoAA.Details)

            'Set the orientation and the margins of the DefaultPageSettings according to the user selection

            Dim pageSettings As Printing.PageSettings = PrintDoc.DefaultPageSettings

            If PageOrientation = PageOrientationEnum.Portrait Then
                pageSettings.Landscape = False
                pageSettings.Margins = _PageMargins.Portrait 'Margins are defined in 1/100 of an inch
            Else
                pageSettings.Landscape = True
                pageSettings.Margins = _PageMargins.Landscape 'Margins are defined in 1/100 of an inch
            End If

        Catch ex As Exception
            _ErrorMsg = "Πρόβλημα στην αρχικοποίηση της εκτύπωσης" & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
        End Try

    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        'The PrintPage event runs for each page that is printed. The Graphics property of e
        'is used to draw lines and text, and e.HasMorePages indicates if there are more pages to be printed

        e.Graphics.PageUnit = PrintUnit 'All drawing on the page is done in the current unit of measurement

        Dim y As Double = e.MarginBounds.Top 'The current vertical position, starting from the top margin
        Dim isRowPrinted As Boolean = False 'False when there are no more data rows to be printed

        ' Column positions are recalculated on every page. Any over-margin message box therefore
        ' appears once per page.
        CalculateColsStartX(e) 'Calculate the StartX and the width of each column

        ' If the heights cannot be computed, the job stops here with nothing drawn on the page.
        If (Not CalculateHeaderAndDetailHeight(e)) Then
            e.HasMorePages = False
        ElseIf (Not CalculateFooterHeight(e)) Then
            e.HasMorePages = False
        Else

            If _PrintPageNumber.DisplayTotalPages Then CalculateTotalPages(e) 'Calculates the total number of pages

            ' Only page 1 has a title. Later pages draw the head/foot line at the top margin in
            ' its place, and _yDelim marks that line as the top of the header delimiters.
            If (_PrintPageNumber.PageNumber = 1) Then
                PrintTitle(y, e) 'The title is printed only on the first page
            Else
                _yDelim = y
                PrintDrawLine(PensPrinting.PenForHeadFootLine, y, PensPrinting.PenForHeadFootLineHeight, e)
            End If

            PrintHeader(y, e) 'Print the headers of the columns

            ' Sets _yDelim to the top of each row before drawing it, so that delimiters and margin
            ' lines start from that row's top edge. The loop ends either at the footer zone or
            ' when the rows run out.
            While Not IsInFooter(y, e)
                _yDelim = y
                isRowPrinted = PrintDetailLine(y, e)
                If (Not isRowPrinted) Then
                    PrintRemainingVerticalLines(y, e)
                    Exit While
                End If
                _AutoAA.AA = _AutoAA.AA + 1 'O epomenos A/A
                _DataRowNbr = _DataRowNbr + 1 'H epomenh grammh tou DataView
            End While

            'Print the footer
            PrintFooter(y, e)

            'If there are more records then print next page

            If isRowPrinted Then
                e.HasMorePages = True
                _PrintPageNumber.PageNumber = _PrintPageNumber.PageNumber + 1
            Else
                e.HasMorePages = False
            End If

        End If

    End Sub

    Private Sub PrintDoc_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs)

        'Takes out the A/A column that BeginPrint added, so the next print starts from the caller's columns

        If AutoAA.Enabled Then Columns.Remove(AutoAA.Details)

    End Sub

#End Region

#Region "Privates for Print Line, Header, Detail, Footer Zones through PrintDoc object's Event Handlers"

    Private Function PrintTitle(ByRef y As Double, ByVal e As PrintPageEventArgs) As Boolean

        Try

            With Title
                PrintFieldAlign(.Title, e.MarginBounds.Left, e.MarginBounds.Width, .TitleFormat, False, y, e)

                'Increment y by the font height of the title
                y = y + .TitleFormat.Font.GetHeight(e.Graphics)

                'Print the separation line under the title
                _yDelim = y
                PrintDrawLine(PensPrinting.PenForHeadFootLine, y, PensPrinting.PenForHeadFootLineHeight, e)

                Return True
            End With

        Catch
            Return False
        End Try

    End Function

    Private Function PrintHeader(ByRef y As Double, ByVal e As PrintPageEventArgs) As Boolean

        Dim colItem As ColumnPrintItem
        Dim i As Integer

        Try

            'Print the Header Left Margin Line (if exists)

            PrintVerticalLineOnMargins("Left", "Header", y, e)

            'Number of columns to be printed
            Dim columnsCount As Integer = Columns.Count

            For i = 0 To columnsCount - 1

                colItem = Me.Columns.Item(i)

                'Print it only if it is not over the right margin
                With colItem

                    If (Not .IsOverRightMargin) Then

                        PrintFieldAlign(.HeaderText, .StartX, .Width, .HeaderFormat, False, y, e)
                        PrintDelimiter(colItem, "Header", y, e)

                    End If

                End With

            Next

            'Print the Header Right Margin Line (if exists)
            PrintVerticalLineOnMargins("Right", "Header", y, e)

            'Increment y by the header height and print the line under the headers

            y = y + _HeaderHeight
            PrintDrawLine(PensPrinting.PenForHeadFootLine, y, PensPrinting.PenForHeadFootLineHeight, e)

            Return True

        Catch
            Return False
        End Try

    End Function

    Private Function PrintDetailLine(ByRef y As Double, ByVal e As PrintPageEventArgs) As Boolean

        Dim colItem As ColumnPrintItem
        Dim Value As Object 'H timh tou pediou sthn trexousa grammh
        Dim i As Integer
        Dim columnsCount As Integer

        Try

            Dim row As DataRowView

            'Do printing only if there is available data

            If _DataRowNbr <= (_NbrOfDataRows - 1) Then

                'The data source is always of DataView type
                row = _objDataView.Item(_DataRowNbr)

                'Print the Detail Left margin line (if exists)

                PrintVerticalLineOnMargins("Left", "Detail", y, e)

                'Number of columns to be printed
                columnsCount = Columns.Count

                For i = 0 To columnsCount - 1

                    colItem = Me.Columns.Item(i)

                    With colItem

                        'Print it only if it is not over the right margin

                        If (Not .IsOverRightMargin) Then

                            'The A/A column takes its value from the AutoAA counter
                            If (.ColumnName = "Α/Α") Then
                                Value = _AutoAA.AA
                            Else
                                Value = row(.ColumnName)
                                ' A DBNull becomes an empty string. PrintFieldAlign draws nothing
                                ' for that, but the column delimiter is still drawn.
                                If Value Is DBNull.Value Then Value = ""
                            End If

                            'Print it and after that print the appropriate delimiter if exists
                            PrintFieldAlign(Value, .StartX, .Width, .DetailFormat, True, y, e)
                            PrintDelimiter(colItem, "Detail", y, e)
                        End If

                    End With

                Next

                'Print the Detail Right Margin Line (if exists)
                PrintVerticalLineOnMargins("Right", "Detail", y, e)

                'Increment y by the detail height and print the detail line if needed

                y = y + _DetailHeight

                If (PrintDetailLines) Then PrintDrawLine(PensPrinting.PenForDetailLine, y, PensPrinting.PenForDetailLineHeight, e)

                Return True

            Else

                ' False here means the rows are used up. The page loop then draws the remaining
                ' margin lines and ends the report.
                Return False

            End If

        Catch ex As Exception
            _ErrorMsg = "Πρόβλημα στην εκτύπωση της εγγραφής Νο " & _DataRowNbr & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
            ' An exception also returns False, which ends the whole report at this row rather than
            ' skipping it.
            Return False
        End Try

    End Function

    Private Function PrintFooter(ByRef y As Double, ByVal e As PrintPageEventArgs) As Boolean

        Try

            'The footer starts from the bottom margin minus the footer line and the footer height

            y = e.MarginBounds.Bottom - (PensPrinting.PenForHeadFootLineHeight + _FooterHeight)

            ' When the footer line is off, y still moves down by the line height, so the date and
            ' page text sit at the same place either way.
            If _PrintFooterLine Then PrintDrawLineOnFooter(PensPrinting.PenForHeadFootLine, y, PensPrinting.PenForHeadFootLineHeight, e) Else y = y + PensPrinting.PenForHeadFootLineHeight

            'Print the date

            With PrintDate

                If .Enabled Then

                    Dim strDateLine As String

                    If (.DateFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsDateFormat) Then
                        strDateLine = .DateLabel & Format(.DateString, .DateFormat.ContentFormat)
                    Else
                        strDateLine = .DateLabel & .DateString
                    End If

                    ' The date and the page number are both drawn across the full margin width at
                    ' the same y. Only their alignments (Left and Right by default) keep them
                    ' apart.
                    PrintFieldAlign(strDateLine, e.MarginBounds.Left, e.MarginBounds.Width, .DateFormat, False, y, e)

                End If

            End With

            'Print the page number

            With PrintPageNumber

                If .Enabled Then

                    'An exei zhththei, typwnetai kai to synolo twn selidwn
                    Dim strPageLine As String = .PageLabel & Format(.PageNumber, .PageNumberFormat.ContentFormat) & IIf(.DisplayTotalPages, " / " & Format(_TotalPages, .PageNumberFormat.ContentFormat), "")

                    PrintFieldAlign(strPageLine, e.MarginBounds.Left, e.MarginBounds.Width, .PageNumberFormat, False, y, e)

                End If

            End With

            y = y + _FooterHeight

            Return True

        Catch
            Return False
        End Try

    End Function

#End Region

#Region "Procedures for Specific Tasks from inside the Print Methods and Utilities"

    ''' <summary>
    ''' Draws one value inside the band from StartX to StartX + dblWidth, aligned by the
    ''' FormatPrint. It returns False when nothing is drawn, and that includes an empty value.
    ''' </summary>
    Private Function PrintFieldAlign(ByVal strFieldValue As Object, ByVal StartX As Double, ByVal dblWidth As Double, ByVal whatFormatPrint As FormatPrint, ByVal UseContentFormat As Boolean, ByVal y As Double, ByVal e As PrintPageEventArgs) As Boolean

        'Typwnei thn timh enos pediou sth dosmenh thesh, me th morfopoihsh kai thn stoixish tou FormatPrint

        Dim textBrush As SolidBrush
        Dim bAllDone As Boolean
        Dim rectF As New RectangleF
        Dim strData As String
        Dim fltStartX As Double
        Dim sizeText As SizeF

        If Not CStr(strFieldValue) = "" Then

            Try

                textBrush = New SolidBrush(whatFormatPrint.ForeColor)

                With whatFormatPrint

                    ' Content formats apply only when the caller asks for them, which
                    ' PrintDetailLine does. Titles, headers and footers are printed as plain text.
                    If UseContentFormat Then

                        Select Case .ContentFormatType
                            Case FormatPrint.ContentFormatTypeEnum.NoDefined
                                strData = CStr(strFieldValue)
                            Case FormatPrint.ContentFormatTypeEnum.IsNumberFormat
                                strData = Format(strFieldValue, .ContentFormat)
                            Case FormatPrint.ContentFormatTypeEnum.IsDateFormat
                                strData = Format(strFieldValue, .ContentFormat)
                            Case FormatPrint.ContentFormatTypeEnum.IsBooleanFormat
                                strData = .GetBooleanString(CBool(strFieldValue), .BooleanTranslateFormat)
                        End Select

                    Else
                        strData = CStr(strFieldValue)
                    End If

                    'Measure the string size to be printed

                    sizeText = e.Graphics.MeasureString(strData, .Font, CInt(dblWidth), _StringFormat)

                    'Select where to begin printing

                    Select Case .Alignment

                        Case AlignmentEnum.Left

                            fltStartX = StartX

                        Case AlignmentEnum.Right

                            ' Example: StartX 100, width 60 and text width 40 give x = 120; Center
                            ' gives 110.
                            fltStartX = StartX + dblWidth - sizeText.Width

                        Case AlignmentEnum.Center

                            fltStartX = StartX + dblWidth / 2 - sizeText.Width / 2

                    End Select

                    'Prepare the rectangle in which the field value will be written

                    rectF.X = fltStartX
                    rectF.Y = y
                    rectF.Width = sizeText.Width
                    ' The rectangle is only as wide as the measured text and one font line high,
                    ' so DrawString clips anything beyond it.
                    rectF.Height = whatFormatPrint.Font.GetHeight(e.Graphics)

                    e.Graphics.DrawString(strData, .Font, textBrush, rectF)

                End With

                bAllDone = True

            Catch
                bAllDone = False

            Finally

                textBrush.Dispose()

            End Try

        End If

        Return bAllDone

    End Function

    ''' <summary>
    ''' The pen height is vertical spacing reserved after the line, not the pen's width. For
    ''' example, the head/foot defaults draw a 2-unit line and advance y by 6.
    ''' </summary>
    Private Sub PrintDrawLine(ByVal whatPen As Pen, ByRef y As Double, ByVal whatPenHeight As Double, ByVal e As PrintPageEventArgs)

        'Typwnei orizontia grammh apo to aristero perithwrio mexri to _MaxX

        e.Graphics.DrawLine(whatPen, e.MarginBounds.Left, CSng(y), CSng(_MaxX), CSng(y))
        y = y + whatPenHeight

    End Sub

    Private Sub PrintDrawLineOnFooter(ByVal whatPen As Pen, ByRef y As Double, ByVal whatPenHeight As Double, ByVal e As PrintPageEventArgs)

        'Typwnei orizontia grammh se olo to platos metaxy twn perithwriwn

        e.Graphics.DrawLine(whatPen, e.MarginBounds.Left, CSng(y), e.MarginBounds.Right, CSng(y))
        y = y + whatPenHeight

    End Sub

    Private Sub PrintDelimiter(ByVal colItem As ColumnPrintItem, ByVal whatZone As String, ByVal y As Double, ByVal e As PrintPageEventArgs)

        'Typwnei to diaxwristiko meta apo mia stili, eite kathetη grammh eite xarakthra

        Dim rectF As New RectangleF
        Dim delimPen As Pen
        Dim delimBrush As SolidBrush
        Dim fltPenWidth As Single
        Dim fltStartX As Double

        Try

            With colItem

                'If there is no delimiter wished then exit the procedure
                If .UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.None Then Exit Sub

                'The delimiter is placed in the middle of the space after the column

                fltStartX = .StartX + .Width + SpaceWidth / 2

                If (.UseDelimiter = ColumnPrintItem.DelimeterTypeEnum.VerticalLine) Then

                    'The pen width cannot exceed the space width

                    fltPenWidth = IIf(.DelimiterVerticalLine.Width < SpaceWidth, .DelimiterVerticalLine.Width, SpaceWidth)

                    delimPen = New Pen(.DelimiterVerticalLine.Color, fltPenWidth)

                    rectF.X = fltStartX - (fltPenWidth / 2)
                    rectF.Y = _yDelim
                    rectF.Width = fltPenWidth

                    'The height depends on whether the delimiter is printed in the Header or in the Detail
                    rectF.Height = IIf(whatZone = "Detail", (_DetailHeight + PensPrinting.PenForDetailLineHeight), (_HeaderHeight + PensPrinting.PenForHeadFootLineHeight + _DetailHeight))

                    'Print the line

                    e.Graphics.DrawLine(delimPen, rectF.X, rectF.Top, rectF.X, rectF.Bottom)

                    delimPen.Dispose()

                Else

                    delimBrush = New SolidBrush(.DelimiterCharacter.Color)

                    'The font of the character is that of the Header or of the Detail
                    Dim delimFormatPrint As FormatPrint = IIf(whatZone = "Detail", New FormatPrint(DetailFormat), New FormatPrint(HeaderFormat))

                    Dim sizeDelim As SizeF = e.Graphics.MeasureString(.DelimiterCharacter.Character, delimFormatPrint.Font, _SpaceWidth)

                    'Prepare the rectangle in which the delimiter character will be written

                    rectF.X = fltStartX - (sizeDelim.Width / 2)
                    ' Character delimiters are placed at the row's y, not at _yDelim, and they
                    ' take the header or detail font of the whole report, not the column's.
                    rectF.Y = y
                    rectF.Width = sizeDelim.Width
                    rectF.Height = IIf(whatZone = "Detail", _DetailHeight, _HeaderHeight)

                    e.Graphics.DrawString(.DelimiterCharacter.Character, delimFormatPrint.Font, delimBrush, rectF)

                    delimBrush.Dispose()

                End If

            End With

        Catch
        End Try

    End Sub

    Private Sub PrintVerticalLineOnMargins(ByVal whatMargin As String, ByVal whatZone As String, ByVal y As Double, ByVal e As PrintPageEventArgs)

        Dim rectF As New RectangleF
        Dim marginPen As Pen
        Dim fltPenWidth As Single

        ' Only "Left" and "Right" draw anything. For the zone, any value other than "Detail" gets
        ' the header height.
        Select Case whatMargin

            Case "Left"

                If (_PrintVerticalLineOnLeftMargin) Then

                    fltPenWidth = IIf(_VerticalLineOnLeftMargin.Width < SpaceWidth, _VerticalLineOnLeftMargin.Width, SpaceWidth)

                    marginPen = New Pen(_VerticalLineOnLeftMargin.Color, fltPenWidth)

                    rectF.X = e.MarginBounds.Left
                    rectF.Y = _yDelim
                    rectF.Width = fltPenWidth

                    'The height depends on whether the line is printed in the Header or in the Detail
                    rectF.Height = IIf(whatZone = "Detail", (_DetailHeight + PensPrinting.PenForDetailLineHeight), (_HeaderHeight + PensPrinting.PenForHeadFootLineHeight + _DetailHeight))

                    'Print the line

                    e.Graphics.DrawLine(marginPen, rectF.X, rectF.Top, rectF.X, rectF.Bottom)

                    marginPen.Dispose()

                End If

            Case "Right"

                If (_PrintVerticalLineOnRightMargin) Then

                    fltPenWidth = IIf(_VerticalLineOnRightMargin.Width < SpaceWidth, _VerticalLineOnRightMargin.Width, SpaceWidth)

                    marginPen = New Pen(_VerticalLineOnRightMargin.Color, fltPenWidth)

                    rectF.X = e.MarginBounds.Right
                    rectF.Y = _yDelim
                    rectF.Width = fltPenWidth

                    'The height depends on whether the line is printed in the Header or in the Detail
                    rectF.Height = IIf(whatZone = "Detail", (_DetailHeight + PensPrinting.PenForDetailLineHeight), (_HeaderHeight + PensPrinting.PenForHeadFootLineHeight + _DetailHeight))

                    'Print the line

                    e.Graphics.DrawLine(marginPen, rectF.X, rectF.Top, rectF.X, rectF.Bottom)

                    marginPen.Dispose()

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Extends the margin lines down to the footer on the last page. It returns False without
    ''' drawing unless at least one margin line is on and PrintRemainingVerticalLinesOnMargins is
    ''' set.
    ''' </summary>
    Private Function PrintRemainingVerticalLines(ByVal y As Double, ByVal e As PrintPageEventArgs) As Boolean

        'Typwnei tis kathetes grammes twn perithwriwn mexri to yposelido gia tis kenes grammes ths teleutaias selidas

        If ((Not _PrintVerticalLineOnLeftMargin) And (Not _PrintVerticalLineOnRightMargin)) Or (Not _PrintRemainingVerticalLinesOnMargins) Then Return False

        Try

            Dim ColItem As ColumnPrintItem = Columns.Item(Columns.Count - 1)

            While Not IsInFooter(y, e)

                _yDelim = y

                'Print the Detail Left margin line

                PrintVerticalLineOnMargins("Left", "Detail", y, e)

                'Print the Detail Right margin line, else the delimiter of the last column

                If _PrintVerticalLineOnRightMargin Then
                    PrintVerticalLineOnMargins("Right", "Detail", y, e)
                Else
                    ' Without a right margin line, the last column's delimiter is drawn in its
                    ' place, so the table keeps a right edge.
                    PrintDelimiter(ColItem, "Detail", y, e)
                End If

                ' Only the detail height is added here, with no detail line spacing, because no
                ' horizontal lines are drawn in these empty rows.
                y = y + _DetailHeight

            End While

            Return True

        Catch
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Sets StartX and Width for each column from the left margin rightward, and sets _MaxX, the
    ''' right end of the horizontal lines. Columns measured ByCharacters or BySampleText get their
    ''' width measured here; any other mode keeps the Width already set.
    ''' </summary>
    Private Function CalculateColsStartX(ByVal e As PrintPageEventArgs) As Boolean

        'Ypologizei to StartX kai to platos kathe stilis, kai to dexi akro _MaxX twn orizontiwn grammwn

        'Temporary Variables

        Dim ColCurrent As ColumnPrintItem 'The column being calculated
        Dim ColPrevious As ColumnPrintItem 'The previous column
        Dim intColNbr As Integer
        Dim LastColNbrToPrint As Integer
        Dim intColsCount As Integer
        Dim MaxX As Double
        Dim i As Integer

        Try

            'The right limit of the printing is the right margin

            MaxX = e.MarginBounds.Right

            intColsCount = Columns.Count

            LastColNbrToPrint = intColsCount - 1

            For intColNbr = 0 To intColsCount - 1

                ColCurrent = Columns.Item(intColNbr)
                ColCurrent.IsOverRightMargin = False 'A column skipped on an earlier run prints again if it now fits

                If intColNbr = 0 Then

                    'The first column starts from the left margin

                    If _PrintVerticalLineOnLeftMargin Then
                        ' With a left margin line, the first column moves right by SpaceWidth
                        ' minus that line's width. Example: 5 - 2 = 3 units.
                        ColCurrent.StartX = e.MarginBounds.Left + (SpaceWidth - _VerticalLineOnLeftMargin.Width)
                    Else
                        ColCurrent.StartX = e.MarginBounds.Left
                    End If

                    ColPrevious = ColCurrent

                Else

                    'Every other column starts after the previous column and the space between them

                    ColPrevious = Columns.Item(intColNbr - 1)

                    Select Case ColPrevious.MeasureColumnWidth
                        Case ColumnPrintItem.MeasureColumnWidthEnum.ByCharacters
                            ColPrevious.Width = GetColumnWidthFromNbrOfCharacters(ColPrevious, e)
                        Case ColumnPrintItem.MeasureColumnWidthEnum.BySampleText
                            ColPrevious.Width = GetColumnWidthFromSampleText(ColPrevious, e)
                    End Select

                    ' Each column starts after the previous column's width plus one SpaceWidth
                    ' gap. Example: StartX 30, width 25 and space 5 give 60.
                    ColCurrent.StartX = ColPrevious.StartX + ColPrevious.Width + SpaceWidth

                End If

                'If the previous column goes over the right margin, its width is limited and the next columns are not printed

                If ColPrevious.StartX + ColPrevious.Width + SpaceWidth > MaxX Then

                    If _DisplayMessageWhenFieldIsOverMargin Then MsgBox("Το πλάτος της στήλης " & ColPrevious.ColumnName & " ξεπερνάει το δεξί περιθώριο της σελίδας." & ControlChars.CrLf & "To πλάτος της περιορίστηκε. Οι επόμενες στήλες δεν μπορούν να τυπωθούν", MsgBoxStyle.Information, "Προειδοποίηση")

                    ColPrevious.Width = MaxX - ColPrevious.StartX

                    LastColNbrToPrint = Math.Max(intColNbr - 1, 0)

                    For i = LastColNbrToPrint + 1 To intColsCount - 1
                        Columns.Item(i).IsOverRightMargin = True
                    Next

                    Exit For

                End If

                Select Case ColCurrent.MeasureColumnWidth
                    Case ColumnPrintItem.MeasureColumnWidthEnum.ByCharacters
                        ColCurrent.Width = GetColumnWidthFromNbrOfCharacters(ColCurrent, e)
                    Case ColumnPrintItem.MeasureColumnWidthEnum.BySampleText
                        ColCurrent.Width = GetColumnWidthFromSampleText(ColCurrent, e)
                End Select

                'If the last column goes over the right margin, its width is limited

                If intColNbr = intColsCount - 1 And ColCurrent.StartX + ColCurrent.Width + SpaceWidth > MaxX Then

                    If _DisplayMessageWhenFieldIsOverMargin Then MsgBox("Το πλάτος της στήλης " & ColCurrent.ColumnName & " ξεπερνάει το δεξί περιθώριο της σελίδας." & ControlChars.CrLf & "To πλάτος της περιορίστηκε.", MsgBoxStyle.Information, "Προειδοποίηση")

                    ColCurrent.Width = MaxX - ColCurrent.StartX

                End If

            Next

            If _PrintLineOnFieldsOnly Then
                If intColsCount = 0 Then
                    ' With no columns, the horizontal lines collapse to the left margin.
                    _MaxX = e.MarginBounds.Left
                Else
                    'The lines end in the middle of the space after the last printed column
                    _MaxX = Columns.Item(LastColNbrToPrint).StartX + Columns.Item(LastColNbrToPrint).Width + SpaceWidth / 2
                End If
            Else
                ' Without PrintLineOnFieldsOnly, the horizontal lines run to the right margin
                ' whatever the columns' widths.
                _MaxX = MaxX
            End If

            Return True

        Catch ex As Exception
            _ErrorMsg = "Πρόβλημα στον υπολογισμό της θέσης έναρξης των στηλών εκτύπωσης" & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Header and detail heights are the tallest font height among all columns, so a single large
    ''' font sets the row height for every column.
    ''' </summary>
    Private Function CalculateHeaderAndDetailHeight(ByVal e As PrintPageEventArgs) As Boolean

        'Ypologizei to megisto ypsos twn grammatoseirwn twn epikefalidwn kai twn grammwn dedomenwn

        Try

            Dim intColsCount As Integer
            Dim intColsNbr As Integer
            Dim maxHeaderHeight As Double
            Dim maxDetailHeight As Double
            Dim fntHeightHeader As Double
            Dim fntHeightDetail As Double
            Dim colItem As ColumnPrintItem

            ' A floor of 1 unit keeps both heights positive, so the page loops that add these
            ' heights to y always move forward, even with no columns.
            maxHeaderHeight = 1

            maxDetailHeight = 1

            intColsCount = Columns.Count

            For intColsNbr = 0 To intColsCount - 1

                colItem = Me.Columns.Item(intColsNbr)

                fntHeightHeader = colItem.HeaderFormat.Font.GetHeight(e.Graphics)

                fntHeightDetail = colItem.DetailFormat.Font.GetHeight(e.Graphics)

                If fntHeightHeader > maxHeaderHeight Then maxHeaderHeight = fntHeightHeader

                If fntHeightDetail > maxDetailHeight Then maxDetailHeight = fntHeightDetail

            Next

            _HeaderHeight = maxHeaderHeight
            _DetailHeight = maxDetailHeight

            Return True

        Catch ex As Exception
            _ErrorMsg = "Πρόβλημα στον υπολογισμό του ύψους των επικεφαλίδων και γραμμών δεδομένων" & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
            Return False
        End Try

    End Function

    Private Function CalculateFooterHeight(ByVal e As PrintPageEventArgs) As Boolean

        'Calculates the height of the footer from the heights of the date and page number fonts

        Dim fntHeightDate As Double
        Dim fntHeightPage As Double

        Try

            fntHeightDate = PrintDate.DateFormat.Font.GetHeight(e.Graphics)

            With PrintPageNumber
                fntHeightPage = .PageNumberFormat.Font.GetHeight(e.Graphics)
            End With

            ' The footer height is the taller of the date and page-number fonts. It is computed
            ' even when either of them is disabled.
            _FooterHeight = IIf(fntHeightDate > fntHeightPage, fntHeightDate, fntHeightPage)

            Return True

        Catch ex As Exception
            _ErrorMsg = "Πρόβλημα στον υπολογισμό του ύψους του υποσέλιδου" & ControlChars.CrLf & ex.Message
            RaiseEvent OnErrorPrinting(_ErrorMsg)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replays the page layout without drawing to count pages. It must add the same heights in the
    ''' same order as PrintTitle, PrintHeader and PrintDetailLine, or the "n / total" footer
    ''' disagrees with the real page count. It runs on every page while DisplayTotalPages is on.
    ''' </summary>
    Private Function CalculateTotalPages(ByVal e As PrintPageEventArgs) As Boolean

        'Prosomoiwnei thn ektypwsh xwris na typwsei tipota, gia na ypologisei to synolo twn selidwn

        Dim y As Double
        Dim intPagesCount As Integer
        Dim intDataRowNbr As Integer

        Try

            Dim endOfObjects1stPage As Boolean
            Dim endOfObjectsNextPage As Boolean

            y = e.MarginBounds.Top
            intPagesCount = 1

            endOfObjects1stPage = False
            endOfObjectsNextPage = True

            'The height of the title
            Dim fntHeightTitle As Double
            fntHeightTitle = _Title.TitleFormat.Font.GetHeight(e.Graphics)

            ' This counts rows from 1 to _NbrOfDataRows, whereas _DataRowNbr counts from 0, so the
            ' two loops step through the same number of rows.
            intDataRowNbr = 1

            While (Not endOfObjects1stPage)

                y = e.MarginBounds.Top

                'The title is printed only on the first page
                If endOfObjectsNextPage Then
                    y = y + fntHeightTitle
                    endOfObjectsNextPage = False
                End If

                ' On every page this covers the line above the header (under the title on page 1),
                ' the header row and the line under the header. That mirrors the y steps of
                ' PrintPage.
                y += _PensPrinting.PenForHeadFootLineHeight + _HeaderHeight + _PensPrinting.PenForHeadFootLineHeight

                While (Not IsInFooter(y, e))

                    If intDataRowNbr <= _NbrOfDataRows Then
                        ' The detail line spacing is counted only when PrintDetailLines is set,
                        ' matching PrintDetailLine. Example: 100 rows at 40 rows per page gives 3
                        ' pages.
                        y += _DetailHeight + IIf(_PrintDetailLines, _PensPrinting.PenForDetailLineHeight, 0)
                        intDataRowNbr += 1
                    Else
                        endOfObjects1stPage = True
                        Exit While
                    End If

                End While

                If Not endOfObjects1stPage Then intPagesCount = intPagesCount + 1

            End While

            _TotalPages = intPagesCount

            Return True

        Catch
            ' A failure leaves the total at 0, and the footer then shows that value in place of a
            ' page count.
            _TotalPages = 0
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A row fits only if y plus the footer line height plus twice the footer height stays above
    ''' the bottom margin, and y plus one detail height does too. Example: with bottom 700, line
    ''' height 6 and footer height 11, any y of 672 or more counts as being in the footer.
    ''' </summary>
    Private Function IsInFooter(ByVal y As Double, ByVal e As PrintPageEventArgs) As Boolean

        'Elegxei an h epomenh grammh ftanei sto yposelido

        If y + PensPrinting.PenForHeadFootLineHeight + (2 * _FooterHeight) >= e.MarginBounds.Bottom Or y + _DetailHeight >= e.MarginBounds.Bottom Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Builds a sample of NbrOfCharacters copies of "9" for number columns or "X" otherwise, and
    ''' measures it in the detail font. Example: 6 gives "XXXXXX". Zero characters gives an empty
    ''' sample.
    ''' </summary>
    Private Function GetColumnWidthFromNbrOfCharacters(ByVal colItem As ColumnPrintItem, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single

        'Calculates the width of a column from its datatype (character or number) and the number of characters

        Dim strCharValue As String
        Dim intCharNbr As Integer
        Dim intCharsCount As Integer
        Dim strSample As String = ""

        If colItem.DetailFormat.ContentFormatType = FormatPrint.ContentFormatTypeEnum.IsNumberFormat Then
            strCharValue = "9"
        Else
            strCharValue = "X"
        End If

        intCharsCount = colItem.NbrOfCharacters

        For intCharNbr = 1 To intCharsCount
            strSample += strCharValue
        Next

        Try
            Return e.Graphics.MeasureString(strSample, colItem.DetailFormat.Font).Width
        Catch
            ' A measuring failure returns a width of 1 so the layout can still go on.
            Return 1
        End Try

    End Function

    Private Function GetColumnWidthFromSampleText(ByVal colItem As ColumnPrintItem, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single

        'Calculates the width of a column from the width of its sample text

        Dim strSample As String

        strSample = colItem.SampleText

        Try
            Return e.Graphics.MeasureString(strSample, colItem.DetailFormat.Font).Width
        Catch
            Return 1
        End Try

    End Function

#End Region

End Class
