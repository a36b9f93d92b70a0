''' <summary>
''' Holds only the nested enum of four solution modes, with no logic.
''' </summary>
Public Class clsSolutionMode
    Public Enum solutionModes
        CloudOnly
        HybridxInCloud
        ExchangeEOP
        HybridxOnPremise
    End Enum
End Class
