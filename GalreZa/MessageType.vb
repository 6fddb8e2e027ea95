Namespace GalreZa
    ''' <summary>
    ''' Numbers are set explicitly rather than by position, so reordering members keeps them.
    ''' </summary>
    Public Enum MessageType
        Wildcard = 0
        Message = 9
        Post = 22
        Note = 1
    End Enum
End Namespace
