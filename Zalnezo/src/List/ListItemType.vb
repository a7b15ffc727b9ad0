Namespace List

''' <summary>
''' Type of zalnezo entry in list.
''' </summary>
Public Enum ListItemType
    ''' <summary>
    ''' The zalnezo database entry is group.
    ''' </summary>
    Group = 0
    ''' <summary>
    ''' The zalnezo database entry is password.
    ''' </summary>
    Password = 1
    ''' <summary>
    ''' The zalnezo database entry is an identity.
    ''' </summary>
    Identity = 2
End Enum

End Namespace
