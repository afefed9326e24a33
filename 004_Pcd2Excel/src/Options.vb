''' <summary>
''' Named values of the settings that the CSV and trace field writers compare with: the same numbers as the LAYOUT,
''' OVERWRITE, EXPORT MODE and FIELD LABEL MODE keys of the .P2X file (see PublicConst).
''' </summary>
Friend Enum LayoutOptions As Short
    ''' <summary>LAYOUT 0: one dimension a row, its fields to the right; dimensions go down.</summary>
    ToDownAllRight = 0
End Enum

Friend Enum OverwriteOptions As Short
    ''' <summary>OVERWRITE 1: the output file is replaced.</summary>
    Overwrite = 1
End Enum

Friend Enum ExportExecutionOptions As Short
    ''' <summary>EXPORT MODE 0: every command of the part program, in program order.</summary>
    Export = 0
End Enum

Friend Enum QuestionOptions As Short
    ''' <summary>FIELD LABEL MODE 0: the field labels are written once, as one shared header.</summary>
    YES = 0
End Enum
