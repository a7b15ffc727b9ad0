Namespace AutoComplete

''' <summary>
''' Auto complete mode types for AutoCompleteTextBox.
''' </summary>
Public Enum AutoCompleteMode
    ''' <summary>
    ''' Disables auto complete.
    ''' </summary>
    None = 0
    ''' <summary>
    ''' Uses Visual Basic like auto complete.
    ''' </summary>
    Simple = 1
    ''' <summary>
    ''' Uses Google Quick Search Box like auto complete.
    ''' </summary>
    Smart = 2
End Enum

End Namespace
