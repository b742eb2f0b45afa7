Namespace Common
    ''' <summary>The SMTO_* flags of SendMessageTimeout.</summary>
    <Flags>
    Public Enum SendMessageTimeoutFlags As Integer
        SMTO_NORMAL = 0
        SMTO_BLOCK = 1
        SMTO_ABORTIFHUNG = 2
        SMTO_NOTIMEOUTIFNOTHUNG = 8
    End Enum

    ''' <summary>The program's edition: 0 takes the ico_bc/icon_bc art, any other the ico_emf/icon_emf art.</summary>
    Public Enum Edition As Integer
        bc = 0
        emf = 1
    End Enum
End Namespace
