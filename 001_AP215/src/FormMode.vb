''' <summary>
''' Numeric codes naming the mode a form is in, starting at zero.
''' </summary>
Public Enum FormMode
    AddNew = 0
    Update = 1
    Delete = 2
    Browse = 3
    Print = 4
    Init = 5
End Enum
