''' <summary>
''' Enumerates categories of field values and the modes a form can be in.
''' </summary>
Public Enum FitsDataType
    Text = 0
    Numeric = 1
    DateTime = 2
    Unknown = 3
End Enum

Public Enum FormMode
    AddNew = 0
    Update = 1
    Delete = 2
    Browse = 3
    Print = 4
    Init = 5
End Enum
