Namespace ExtServices.CarContr2

    ''' <summary>
    ''' Phase 2 contribution characteristics of a UniEMens declaration: the fetch from
    ''' GetCaratteristicheContributive2 and the merge through the UniEMens stylesheet
    ''' (XSLTUniemensCCPath) are the work of CarContr.CarContr, built here with this object's paths.
    ''' </summary>
    Friend Class CarContr2
        Inherits CarContr2Base

        Private Function Servizio() As CarContr.CarContrBase
            Return CarContr.CarContrBase.Create(CCErrorResponsePath, XSLTUniemensCCPath)
        End Function

        ''' <summary>
        ''' True when at least one position in the file has no CSC.
        ''' </summary>
        Public Overrides Function AssentiCC(ByVal inputFilePath As String) As Boolean
            Return Servizio().AssentiCC(inputFilePath)
        End Function

        ''' <summary>
        ''' Fetches and merges; on a failed merge the positions still without CSC are in
        ''' CCErrorResponsePath. See CarContr.CarContrOK.
        ''' </summary>
        Public Overrides Function CarContrOK(ByVal inputFilePath As String, ByRef nomefileCC As String) As Boolean
            Return Servizio().CarContrOK(inputFilePath, nomefileCC)
        End Function

    End Class

End Namespace
