''' <summary>
''' Declares the remote modes that modMain's RemoteMode field holds.
''' </summary>
Module modEnums

    Public Enum RemoteModes
        ''' <summary>
        ''' None is 0, so an unset RemoteMode reads as None.
        ''' </summary>
        None
        Remote
        Receiver
    End Enum

End Module
