Namespace GDTAImport

    Public Class GDTGlobal
        Private Shared _imp As GDTAImp

        Public ReadOnly Property GDTAImp As GDTAImp
            Get
                If _imp Is Nothing Then _imp = New GDTAImp
                Return _imp
            End Get
        End Property
    End Class

    ''' <summary>Imports the contractor catalogues from the DTA inventory service.</summary>
    Public Class GDTAImp
        Public ReadOnly Property Importer As New Importer

        Public Function Init() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ConnectInventory() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class Importer
        Public Event MessageEvent(ByVal message As String)

        Public Function CheckContractors(ByVal flag As Boolean, ByRef infoUpToDate As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function GetCatalogInfos() As List(Of GACDTA.InventoryService.CatalogInfo)
            Throw New NotImplementedException()
        End Function

        Public Function ImportContractors(ByVal flag As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
