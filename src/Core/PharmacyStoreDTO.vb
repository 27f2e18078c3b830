Namespace Datamate.Mediware.CAS.Core

    ''' <summary>
    ''' One class serves both as a single place to close and as the request that carries those
    ''' places in MonthlyStockProcessList.
    ''' </summary>
    Public Class PharmacyStoreDTO
        Public Property OutorStoreCode As String
        Public Property sType As String
        Public Property openingdate As Date
        Public Property processdate As Date
        Public Property lastprocceddate As Date
        Public Property MhCode As String
        ''' <summary>
        ''' The row count the caller claims. MonthlyStockProcessing answers "Invalid Entry" unless
        ''' it equals MonthlyStockProcessList.Count.
        ''' </summary>
        Public Property sCount As Integer
        Public Property MonthlyStockProcessList As List(Of PharmacyStoreDTO)
    End Class
End Namespace
