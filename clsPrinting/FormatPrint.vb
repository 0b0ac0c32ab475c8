' Holds how printed text looks and how values are turned into text: font, colour, alignment, a
' content format type with its format string, and a boolean wording style. Each constructor fills
' every field, taking unspecified ones from the defaults (regular 10-size Arial, black, left, no
' content format, the ΝαίΌχι style). The font-taking constructors build a new Font in the
' PrintUnitCurrent unit, while the copy constructor keeps the source font's unit. GetBooleanString
' turns a value into words for a chosen style.
Imports System.Drawing

Public Class FormatPrint
    Public Font As Font
    Public ForeColor As Color
    Public Alignment As AlignmentEnum
    Public ContentFormatType As ContentFormatTypeEnum
    Public ContentFormat As String 'Format is String, Number(n), Date(String)
    Public BooleanTranslateFormat As BooleanTranslateEnum
    Public Sub New()
        Font = New Font("Arial", 10, System.Drawing.FontStyle.Regular, PrintUnitCurrent)
        ForeColor = Color.Black
        Alignment = AlignmentEnum.Left
        ContentFormatType = ContentFormatTypeEnum.NoDefined
        ContentFormat = ""
        BooleanTranslateFormat = BooleanTranslateEnum.ΝαίΌχι
    End Sub
    ''' <summary>
    ''' The caller's font is not kept, so the caller may dispose it afterward. Only family, size and
    ''' style are taken and the size is reread in PrintUnitCurrent: a 10-point source font becomes
    ''' size 10 in Pixel units when that is the current unit.
    ''' </summary>
    Public Sub New(ByVal whatFont As Font, ByVal whatColor As Color, ByVal whatAlignment As AlignmentEnum, ByVal whatContentFormatType As ContentFormatTypeEnum, ByVal whatContentFormat As String, ByVal BoolTranslateFormat As BooleanTranslateEnum)
        With whatFont
            Font = New Font(.FontFamily, .Size, .Style, PrintUnitCurrent)
        End With
        ForeColor = whatColor
        Alignment = whatAlignment
        ContentFormatType = whatContentFormatType
        ContentFormat = whatContentFormat
        BooleanTranslateFormat = BoolTranslateFormat
    End Sub
    ''' <summary>
    ''' Same as the full constructor, with the boolean style fixed to ΝαίΌχι.
    ''' </summary>
    Public Sub New(ByVal whatFont As Font, ByVal whatColor As Color, ByVal whatAlignment As AlignmentEnum, ByVal whatContentFormatType As ContentFormatTypeEnum, ByVal whatContentFormat As String)
        With whatFont
            Font = New Font(.FontFamily, .Size, .Style, PrintUnitCurrent)
        End With
        ForeColor = whatColor
        Alignment = whatAlignment
        ContentFormatType = whatContentFormatType
        ContentFormat = whatContentFormat
        BooleanTranslateFormat = BooleanTranslateEnum.ΝαίΌχι
    End Sub
    ''' <summary>
    ''' Sets appearance only; no content format is applied.
    ''' </summary>
    Public Sub New(ByVal whatFont As Font, ByVal whatColor As Color, ByVal whatAlignment As AlignmentEnum)
        With whatFont
            Font = New Font(.FontFamily, .Size, .Style, PrintUnitCurrent)
        End With
        ForeColor = whatColor
        Alignment = whatAlignment
        ContentFormatType = ContentFormatTypeEnum.NoDefined
        ContentFormat = ""
        BooleanTranslateFormat = BooleanTranslateEnum.ΝαίΌχι
    End Sub
    ''' <summary>
    ''' Copying the source font's own unit keeps the copy identical even if PrintUnitCurrent has
    ''' changed since the source was made; a source or source font of Nothing throws.
    ''' </summary>
    Public Sub New(ByVal newFormatPrint As FormatPrint)
        With newFormatPrint
            Font = New Font(.Font.FontFamily, .Font.Size, .Font.Style, .Font.Unit)
            ForeColor = .ForeColor
            Alignment = .Alignment
            ContentFormatType = .ContentFormatType
            ContentFormat = .ContentFormat
            BooleanTranslateFormat = newFormatPrint.BooleanTranslateFormat
        End With
    End Sub
    ''' <summary>
    ''' NoDefined is 0, the value an unset field of this type holds.
    ''' </summary>
    Public Enum ContentFormatTypeEnum
        NoDefined
        IsNumberFormat
        IsDateFormat
        IsBooleanFormat
    End Enum
    ''' <summary>
    ''' The whatBoolFormat argument, not the BooleanTranslateFormat field, chooses the wording, so
    ''' callers pass the field to use the stored style. Check gives "ν" for True and an empty string
    ''' for False; a value matching no Case returns Nothing.
    ''' </summary>
    Public Function GetBooleanString(ByVal fldBoolValue As Boolean, ByVal whatBoolFormat As BooleanTranslateEnum) As String
        Select Case whatBoolFormat
            Case BooleanTranslateEnum.ΝαίΌχι
                Return (IIf(fldBoolValue, "Ναι", "Όχι"))
            Case BooleanTranslateEnum.YesNo
                Return (IIf(fldBoolValue, "Yes", "No"))
            Case BooleanTranslateEnum.ΑληθέςΨευδές
                Return (IIf(fldBoolValue, "Αληθές", "Ψευδές"))
            Case BooleanTranslateEnum.TrueFalse
                Return (IIf(fldBoolValue, "True", "False"))
            Case BooleanTranslateEnum.ΙσχύειΔενΙσχύει
                Return (IIf(fldBoolValue, "Ισχύει", "Δεν ισχύει"))
            Case BooleanTranslateEnum.Check
                Return (IIf(fldBoolValue, "ν", ""))
        End Select
    End Function
    ''' <summary>
    ''' Check is 0 and so the default of an unset field, although every constructor stores ΝαίΌχι.
    ''' </summary>
    Public Enum BooleanTranslateEnum
        Check
        ΝαίΌχι
        YesNo
        ΙσχύειΔενΙσχύει
        ΑληθέςΨευδές
        TrueFalse
    End Enum
End Class
