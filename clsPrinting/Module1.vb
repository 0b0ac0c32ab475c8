''' <summary>
''' Shared unit in which the printing classes create their fonts.
''' </summary>
Module Module1
    Public PrintUnitCurrent As System.Drawing.GraphicsUnit
End Module
