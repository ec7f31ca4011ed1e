''' <summary>
''' Enum FormMode
''' - Cung cấp list các trạng thái của một form. 
''' </summary>
Public Enum FormMode
    ''' <summary>
    ''' The members have no explicit values, so an unset FormMode reads as AddNew, not Init.
    ''' Reordering the members changes their numbers.
    ''' </summary>
    AddNew
    Update
    Delete
    Browse
    Print
    Init
End Enum
