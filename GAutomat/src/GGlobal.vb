Option Strict Off
Option Explicit On

''' <summary>
''' The machine program's session: its company, desk and cashier, the current sale and the log.
''' </summary>
Public Module GGlobal

    ''' <summary>True once GDTA.Init has run with DTA access control.</summary>
    Public bDTAMode As Boolean
    Public MyTrace As GBasicCS.GTrace
    Public MyCompany As New GData.GCompany
    Public UI As New GAutomatUI
    Public SOpeTransaction As GSale.GSOperation
    Public MTicket As New GMTicket
    Public MagCard As New GMagCard
    Public SaleInfos As New List(Of GSaleInfo)
    Public ContractCustomer As Object
    Public PrintSupportForExternal As GData.GPrintSupport
    Public SimulateDynamicPricing As Boolean
    Public bUseTPE As Boolean
    Public GGSDC As New GSDControl.GGSDControl

    Private _lastError As String = ""

    Public Function GetLastError() As String
        Return _lastError
    End Function

    Public Sub Trace(ByVal level As GBasicCS.TraceLevel, ByVal format As String, ByVal ParamArray args() As Object)
        If MyTrace Is Nothing Then MyTrace = New GBasicCS.GTrace(GBasicCS.TraceSourceEnum.GTEGAutomat)
        MyTrace.Write(level, If(args.Length = 0, format, String.Format(format, args)))
    End Sub

    Public Sub LogError(ByVal msg As String)
        _lastError = msg
        Trace(GBasicCS.TraceLevel.Error, "{0}", msg)
    End Sub

    ''' <summary>Like LogError, with the G libraries' last error text.</summary>
    Public Sub LogGError(ByVal msg As String)
        LogError(msg & " - " & GB.Error.ToString())
    End Sub

    Public Sub LogWarningOrError(ByVal isError As Boolean, ByVal msg As String)
        If isError Then
            LogError(msg)
        Else
            Trace(GBasicCS.TraceLevel.Warning, "{0}", msg)
        End If
    End Sub

    Public Function ConvertLanguageToGData(ByVal language As GDeclaration.ELanguageAutomat) As GData.GDeclaration.ELanguage
        Select Case language
            Case GDeclaration.ELanguageAutomat.fr
                Return GData.GDeclaration.ELanguage.French
            Case GDeclaration.ELanguageAutomat.de
                Return GData.GDeclaration.ELanguage.German
            Case GDeclaration.ELanguageAutomat.it
                Return GData.GDeclaration.ELanguage.Italian
            Case Else
                Return GData.GDeclaration.ELanguage.English
        End Select
    End Function

    ''' <summary>
    ''' Starts the machine's session from its own settings and databases: the company of the active
    ''' season's data, this machine's cash desk ([Local] CashDesk) and its model, the machine's
    ''' cashier ([Local] Cashier), the access control, the device settings, and the key-card support
    ''' that reloads on the external antenna use.
    ''' </summary>
    Public Function InitSession() As Boolean
        Dim settings As New GBasic.GConfig
        Dim cashierCode As String = ""
        If Not (GB.Init(True) AndAlso GD.Init() AndAlso GD.FindCompany(GD.CompanyCode, MyCompany) AndAlso GD.FindMyLocalCashDesk(MyCompany.Code, UI.CashDesk)) Then
            LogGError("InitSession")
            Return False
        End If
        UI.CompanyCode.Value = MyCompany.Code.Value
        UI.CashDeskModel.CompanyCode.Value = MyCompany.Code.Value
        UI.CashDeskModel.Code.Value = UI.CashDesk.AutomatCaskDeskModelCode.Value
        settings.Init(GBasic.GGBasic.SettingsFile)
        settings.ReadString("Local", "Cashier", "", cashierCode, False)
        UI.Cashier.CompanyCode.Value = MyCompany.Code.Value
        UI.Cashier.Code.Value = cashierCode
        GGSDC = New GSDControl.GSDGlobal().GGSDC
        If Not (GGSDC.Init() AndAlso New GDevice.GDevGlobal().GDev.Init()) Then
            LogGError("InitSession")
            Return False
        End If
        PrintSupportForExternal = Nothing
        For Each item As GBasic.GItem In GData.GSupport.MakeItemList(MyCompany, True)
            Dim support As GData.GSupport = GData.GDataProxy.GetSupport(New GBasic.GCodeAndCompany(item.Code, item.Suffix))
            If PrintSupportForExternal Is Nothing AndAlso (support.MediaKind = GDevice.GDeclaration.MediaKindEnum.ComChip OrElse support.MediaKind = GDevice.GDeclaration.MediaKindEnum.Both) Then
                PrintSupportForExternal = New GData.GPrintSupport(support, Nothing, GDevice.PrinterSource.OnitContactLess)
            End If
        Next
        Trace(GBasicCS.TraceLevel.Information, "Session of cash desk {0} of company {1}", UI.CashDesk.Code.Value, MyCompany.Code.Value)
        Return True
    End Function

    ''' <summary>ORs in the feeders that the support's printer stack uses: stack 1, stack 2 or both.</summary>
    Public Sub SetFeederUsed(ByVal sup As GData.GPrintSupport, ByRef feeder1 As Boolean, ByRef feeder2 As Boolean, ByRef both As Boolean)
        If sup Is Nothing OrElse sup.PrinterSource Is Nothing Then Exit Sub
        Select Case CType(sup.PrinterSource.Value, GDeclaration.EAutPaperSource)
            Case GDeclaration.EAutPaperSource.EPSKeyCardStack2, GDeclaration.EAutPaperSource.EPSPaperStack2
                feeder2 = True
            Case GDeclaration.EAutPaperSource.EPSKeyCardStack1_2, GDeclaration.EAutPaperSource.EPSPaperStack1_2
                feeder1 = True
                feeder2 = True
            Case Else
                feeder1 = True
        End Select
        both = feeder1 And feeder2
    End Sub

    Public Function FindPriceMainTicket(ByVal priceGroup As GData.GPriceGroup, ByVal ticket As GData.GTicket, ByVal usage As Short, ByVal startValidityDate As GBasic.GBDate, ByVal quantity As Short, ByRef price As Double) As Boolean
        Return GDTA.FindPriceMainTicket(priceGroup, ticket, usage, startValidityDate, quantity, price)
    End Function

    Public Function FindPriceLinkTicket(ByVal priceGroup As GData.GPriceGroup, ByVal mainTicket As GData.GTicket, ByVal mainUsage As Short, ByVal ticket As GData.GTicket, ByVal usage As Short, ByVal startValidityDate As GBasic.GBDate, ByVal quantity As Short, ByVal linkQuantity As Short, ByRef price As Double) As Boolean
        Return GDTA.FindPriceLinkTicket(priceGroup, mainTicket, mainUsage, ticket, usage, startValidityDate, quantity, linkQuantity, price)
    End Function

End Module

''' <summary>The machine's session: its company, its cash desk and model, the cashier logged in.</summary>
Public Class GAutomatUI
    Public Property CompanyCode As New GBasic.GBString
    Public Property CashDesk As New GData.GCashDesk
    Public Property CashDeskModel As New GData.GCashDesk
    Public Property Cashier As New GData.GCashier
End Class

''' <summary>Ticket helpers of the machine: local link prices, labels, cautions.</summary>
Public Class GMTicket
    ''' <summary>The local price of a linked ticket in the price group, in the main currency.</summary>
    Public Function FindPriceLinkTicket(ByVal priceGroup As GData.GPriceGroup, ByVal ticket As GData.GTicket, ByVal usage As Short, ByVal start As GBasic.GBDate, ByRef price As Double) As Boolean
        Dim found As New GBasic.GBDouble
        If Not priceGroup.FindPriceWithDate(ticket, usage, GD.MainCurrency.Code, start, found, True) Then Return False
        price = found.Value
        Return True
    End Function

    ''' <summary>The ticket's label in the machine's language.</summary>
    Public Function FindILabel(ByVal language As GDeclaration.ELanguageAutomat, ByVal ticket As GData.GTicket) As String
        Return ticket.FindLabel(ConvertLanguageToGData(language))
    End Function

    ''' <summary>The caution (deposit) ticket of the support; Nothing when it has none.</summary>
    Public Function GetCaution(ByVal supportCode As String) As GData.GTicket
        Dim support As GData.GSupport = GData.GDataProxy.GetSupport(New GBasic.GCodeAndCompany(supportCode, GD.CompanyCode.Value))
        If support Is Nothing OrElse support.Ticket_Code.Value = "" Then Return Nothing
        Return GData.GTicket.Find(support.CompanyCode.Value, support.Ticket_Code.Value)
    End Function
End Class

Public Class GMagCard
    ''' <summary>True when the ticket can't be charged to the magnetic card: those listed, code then usage, in [MagCard] CashTickets of the settings.</summary>
    Public Function IsCashTicket(ByVal ticketCode As String, ByVal minUnit As Short) As Boolean
        Dim settings As New GBasic.GConfig
        Dim cashTickets As String = ""
        settings.Init(GBasic.GGBasic.SettingsFile)
        settings.ReadString("MagCard", "CashTickets", "", cashTickets, False)
        Return Array.IndexOf(cashTickets.Split(","c), ticketCode & minUnit) >= 0
    End Function
End Class

''' <summary>The G data path.</summary>
Public Class GG7
    Public Shared Function GetGPath() As String
        Return GB.GPath
    End Function
End Class

''' <summary>The libraries' shared objects, named unqualified by the machine's classes.</summary>
Public Module UpgradeSupport
    Public ReadOnly Property GB As GBasic.GGBasic
        Get
            Return New GBasic.GBGlobal().GB
        End Get
    End Property

    Public ReadOnly Property GD As GData.GGData
        Get
            Return New GData.GDGlobal().GD
        End Get
    End Property

    Public ReadOnly Property GSL As GSale.GGSale
        Get
            Return New GSale.GSLGlobal().GSL
        End Get
    End Property

    Public ReadOnly Property GGC As GGCLient.GGGCLient
        Get
            Return New GGCLient.GGCGlobal().GGC
        End Get
    End Property
End Module
