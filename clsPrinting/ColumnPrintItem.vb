' Describes one printable column: its name, header text, separate header and detail formats,
' horizontal start and width, how the width is measured (points, a character count or sample
' text), and what separates it from the next column (nothing, a drawn vertical line or a
' character). The constructor builds bold and regular 10-size Arial formats in the unit held in
' PrintUnitCurrent, so that unit should be set before items are created. GetItem copies another
' item's settings into this one.
Imports System.Drawing

Public Class ColumnPrintItem
    Public ColumnName As String = ""
    Public HeaderText As String = ""
    Public HeaderFormat As FormatPrint
    Public DetailFormat As FormatPrint
    Public StartX As Double = 0
    Public Width As Single = 0
    Public NbrOfCharacters As Integer = 0
    Public SampleText As String = ""
    Public DelimiterVerticalLine As VerticalLineStruct
    Public DelimiterCharacter As DelimiterCharacterStruct
    Public UseDelimiter As DelimeterTypeEnum = DelimeterTypeEnum.None
    Public IsOverRightMargin As Boolean = False
    Public MeasureColumnWidth As MeasureColumnWidthEnum = MeasureColumnWidthEnum.ByPoints
    Public Enum DelimeterTypeEnum
        None = 1
        VerticalLine = 2
        Character = 3
    End Enum
    Public Structure VerticalLineStruct
        Public Width As Single
        Public Color As System.Drawing.Color
    End Structure
    Public Structure DelimiterCharacterStruct
        Public Character As String
        Public Color As Color
    End Structure
    Public Enum MeasureColumnWidthEnum
        ByPoints = 1
        ByCharacters = 2
        BySampleText = 3
    End Enum
    ''' <summary>
    ''' Each temporary font is disposed right after FormatPrint has built its own Font from its
    ''' family, size and style, so the formats never hold a disposed object.
    ''' </summary>
    Public Sub New()
        Dim tempFont As Font = New Font("Arial", 10, FontStyle.Bold, PrintUnitCurrent)
        HeaderFormat = New FormatPrint(tempFont, Color.Black, AlignmentEnum.Left)
        tempFont.Dispose()
        tempFont = New Font("Arial", 10, FontStyle.Regular, PrintUnitCurrent)
        DetailFormat = New FormatPrint(tempFont, Color.Black, AlignmentEnum.Left)
        tempFont.Dispose()

        DelimiterVerticalLine.Width = 1
        DelimiterVerticalLine.Color = Color.Black
        DelimiterCharacter.Character = "|"
        DelimiterCharacter.Color = Color.Black
    End Sub
    ''' <summary>
    ''' Formats are copied through the FormatPrint copy constructor, so changing this item's fonts
    ''' leaves the source untouched; the delimiter structures copy by value. IsOverRightMargin is
    ''' not copied and keeps its current value.
    ''' </summary>
    Public Sub GetItem(ByVal ColItemSource As ColumnPrintItem)
        With ColItemSource
            ColumnName = .ColumnName
            HeaderText = .HeaderText
            HeaderFormat = New FormatPrint(.HeaderFormat)
            DetailFormat = New FormatPrint(.DetailFormat)
            StartX = .StartX
            Width = .Width
            UseDelimiter = .UseDelimiter
            DelimiterCharacter = .DelimiterCharacter
            DelimiterVerticalLine = .DelimiterVerticalLine
            MeasureColumnWidth = .MeasureColumnWidth
            NbrOfCharacters = .NbrOfCharacters
            SampleText = .SampleText
        End With
    End Sub
    Public Overrides Function ToString() As String
        Return ColumnName
    End Function
End Class
