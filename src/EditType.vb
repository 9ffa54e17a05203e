''' <summary>
''' Kinds of text edit: none, insertion, deletion or backspace removal.
''' </summary>
Public Enum EditType
    None = 0
    Inserted = 1
    Deleted = 2
    Backspace = 3
End Enum
