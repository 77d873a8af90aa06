''' <summary>
''' Enumerations shared by the conversion classes.
''' </summary>
Public Class CeeEnums

    ''' <summary>
    ''' Which echo sounders a .cee file's header enables; Analyse reads it from FileDetails.echosounders.
    ''' </summary>
    Public Enum EchoSounderStatus
        Disabled
        HF
        HF_LF
    End Enum

End Class
