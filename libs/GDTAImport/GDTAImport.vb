Imports GBasic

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

        Private _config As GACDTA.GCConfig

        ''' <summary>Reads the DTA config; False when DTA is not configured.</summary>
        Public Function Init() As Boolean
            _config = GACDTA.GCConfig.Find()
            If _config IsNot Nothing Then Return True
            Call New GBGlobal().GB.Error.InitWithString("DTA is not configured.", GBasic.GDeclaration.EErrorLevel.ELError, "GDTAImp", "Init", "", "", 0, "")
            Return False
        End Function

        ''' <summary>Logs in to the inventory service of the config.</summary>
        Public Function ConnectInventory() As Boolean
            Importer.Service = DTABackEnd.DTAService.Connect(_config.InventoryServiceURL, _config.UserName, _config.Password)
            If Importer.Service IsNot Nothing Then Return True
            Call New GBGlobal().GB.Error.InitWithString(DTABackEnd.DTAService.LastError, GBasic.GDeclaration.EErrorLevel.ELError, "GDTAImp", "ConnectInventory", "", "", 0, "")
            Return False
        End Function
    End Class

    ''' <summary>Compares and imports the catalogues the inventory service offers with the company's contractors.</summary>
    Public Class Importer
        Public Event MessageEvent(ByVal message As String)

        Friend Property Service As DTABackEnd.DTAService

        Private Shared ReadOnly Property CompanyCode As GBString
            Get
                Return New GData.GDGlobal().GD.CompanyCode
            End Get
        End Property

        ''' <summary>True when the offered catalogues differ from the contractors; False with infoUpToDate when they are the same.</summary>
        Public Function CheckContractors(ByVal flag As Boolean, ByRef infoUpToDate As Boolean) As Boolean
            Dim local As List(Of GACDTA.GContractorCatalogue) = GACDTA.GContractorCatalogue.GetAllContractors(CompanyCode)
            If local Is Nothing Then Return False
            Dim offered As List(Of String()) = Service.Rows("catalogs")
            infoUpToDate = local.Count = offered.Count
            For Each c As String() In offered
                Dim known As GACDTA.GContractorCatalogue = FindContractor(local, c(0))
                If known Is Nothing OrElse known.Name.Value <> c(1) OrElse known.Version.Value <> c(2) Then infoUpToDate = False
            Next
            Return Not infoUpToDate
        End Function

        ''' <summary>The contractor of that catalogue in the list; Nothing when it is not there.</summary>
        Private Shared Function FindContractor(ByVal contractors As List(Of GACDTA.GContractorCatalogue), ByVal catalogId As String) As GACDTA.GContractorCatalogue
            For Each contractor As GACDTA.GContractorCatalogue In contractors
                If contractor.CatalogId.Value = catalogId Then Return contractor
            Next
            Return Nothing
        End Function

        ''' <summary>The inventory tables that a catalogue fills, in the order their rows refer to each other.</summary>
        Private Shared ReadOnly InventoryTables As String() = {"CustomerType", "ProductType", "Unit", "Validity", "Support", "Ticket", "PriceGroup", "Price", "LinkTicket", "TaxRate", "PrintingFormat", "MoreInfo", "Label"}

        ''' <summary>Copies the catalogue's inventory rows into the company's tables of GData.</summary>
        Private Function ImportInventory(ByVal catalogId As String) As Boolean
            Dim db As GMDBDAO = New GData.GDGlobal().GD.Database
            For Each table As String In InventoryTables
                For Each row As String() In Service.Rows(table)
                    If row(0) <> catalogId Then Continue For
                    ' The row's columns with the company in place of the catalogue, as parameters @p0, @p1, ...
                    Dim values(row.Length - 1) As Object
                    Dim names(row.Length - 1) As String
                    values(0) = CompanyCode.Value
                    For i As Integer = 0 To row.Length - 1
                        If i > 0 Then values(i) = row(i)
                        names(i) = "@p" & i
                    Next
                    If Not db.Execute("INSERT OR REPLACE INTO " & table & " VALUES (" & String.Join(",", names) & ")", values) Then Return False
                Next
            Next
            Return True
        End Function

        Public Function GetCatalogInfos() As List(Of GACDTA.InventoryService.CatalogInfo)
            Service.Record("GetCatalogInfos")
            Dim infos As New List(Of GACDTA.InventoryService.CatalogInfo)
            For Each c As String() In Service.Rows("catalogs")
                infos.Add(New GACDTA.InventoryService.CatalogInfo With {.CatalogId = c(0), .Name = c(1)})
            Next
            Return infos
        End Function

        ''' <summary>Makes the contractors those the service offers: new ones enabled for sale, known ones keeping their flag.</summary>
        Public Function ImportContractors(ByVal flag As Boolean) As Boolean
            Service.Record("ImportContractors")
            Dim local As List(Of GACDTA.GContractorCatalogue) = GACDTA.GContractorCatalogue.GetAllContractors(CompanyCode)
            If local Is Nothing Then Return False
            Dim offered As List(Of String()) = Service.Rows("catalogs")
            For Each c As String() In offered
                RaiseEvent MessageEvent("Importing catalog " & c(1) & "...")
                Dim contractor As GACDTA.GContractorCatalogue = FindContractor(local, c(0))
                If contractor Is Nothing Then
                    contractor = New GACDTA.GContractorCatalogue
                    contractor.CompanyCode.Value = CompanyCode.Value
                    contractor.ChildCompanyCode.Value = c(0)
                    contractor.CatalogId.Value = c(0)
                    contractor.SaleEnabled.Value = True
                End If
                contractor.Name.Value = c(1)
                contractor.Version.Value = c(2)
                If Not contractor.Update(True) OrElse Not ImportInventory(c(0)) Then Return False
            Next
            Dim offeredIds As New List(Of String)
            For Each c As String() In offered
                offeredIds.Add(c(0))
            Next
            For Each gone As GACDTA.GContractorCatalogue In local
                If Not offeredIds.Contains(gone.CatalogId.Value) AndAlso Not GMDBDAO.ExecuteIn("GACDTA", "DELETE FROM ContractorCatalogue WHERE CompanyCode=@p0 AND ChildCompanyCode=@p1", gone.CompanyCode.Value, gone.ChildCompanyCode.Value) Then Return False
            Next
            Return True
        End Function
    End Class

End Namespace
