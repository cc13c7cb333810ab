' Holds one shared instance of each library's global object, as module fields the forms use
' unqualified. InitUpgradeSupport creates all of them at once, and the GD and GGC properties read
' through the instances it made, so it must run first. The sales UI object is the exception:
' MyGGUISale creates its global object on first use instead.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Module UpgradeSupport
    Friend DAODBEngine_definst As DAO.DBEngine
    Friend GDeviceGlobal As GDevice.GDevGlobal
    Friend GDataGDGlobal_definst As GData.GDGlobal
    Friend GReportGRGlobal_definst As GReport.GRGlobal
    Friend GTransmissionGTGlobal_definst As GTransmission.GTGlobal
    Friend GGCLientGGCGlobal_definst As GGCLient.GGCGlobal
    Friend GWGClientGWGCGlobal_definst As GWGClient.GWGCGlobal
    Friend GBasicGBGlobal_definst As GBasic.GBGlobal
    Friend GUIGUIGlobal_definst As GUI.GUIGlobal
    Friend GAccountGAGlobal_definst As GAccount.GAGlobal
    Friend GInvoicingGIGlobal_definst As GInvoicing.GIGlobal
    Friend GGRentalGRentGlobal_definst As GGRental.GRentGlobal
    Friend GAdminGAdminGlobal_definst As GAdmin.GAdminGlobal
    Friend GSaleGSLGlobal_definst As GSale.GSLGlobal
    Friend GGPLApplication_definst As GPLApplication.GGPLApplication

    ''' <summary>
    ''' Stays Nothing until MyGGUISale is first read, then is kept for every later read.
    ''' </summary>
    Private _myGGUISale As GGGUISale.GUISaleGlobal

    ''' <summary>The data and client libraries' objects, as the forms name them unqualified.</summary>
    Friend ReadOnly Property GD As GData.GGData
        Get
            ' Reads through the instance made by InitUpgradeSupport; while that field is still
            ' Nothing, this throws a NullReferenceException.
            Return GDataGDGlobal_definst.GD
        End Get
    End Property

    Friend ReadOnly Property GGC As GGCLient.GGGCLient
        Get
            Return GGCLientGGCGlobal_definst.GGC
        End Get
    End Property

    ''' <summary>
    ''' Must run before GD, GGC or any form touching these fields. Calling it again replaces every
    ''' instance with a new object, so state held by the old ones is lost.
    ''' </summary>
    Public Sub InitUpgradeSupport()
        DAODBEngine_definst = New DAO.DBEngine
        GDeviceGlobal = New GDevice.GDevGlobal
        GDataGDGlobal_definst = New GData.GDGlobal
        GReportGRGlobal_definst = New GReport.GRGlobal
        GTransmissionGTGlobal_definst = New GTransmission.GTGlobal
        GGCLientGGCGlobal_definst = New GGCLient.GGCGlobal
        GWGClientGWGCGlobal_definst = New GWGClient.GWGCGlobal
        GBasicGBGlobal_definst = New GBasic.GBGlobal
        GUIGUIGlobal_definst = New GUI.GUIGlobal
        GAccountGAGlobal_definst = New GAccount.GAGlobal
        GInvoicingGIGlobal_definst = New GInvoicing.GIGlobal
        GGRentalGRentGlobal_definst = New GGRental.GRentGlobal
        GAdminGAdminGlobal_definst = New GAdmin.GAdminGlobal
        GSaleGSLGlobal_definst = New GSale.GSLGlobal
        GGPLApplication_definst = New GPLApplication.GGPLApplication
    End Sub

    Public ReadOnly Property MyGGUISale() As GGGUISale.GGGGUISale
        Get
            If _myGGUISale Is Nothing Then
                _myGGUISale = New GGGUISale.GUISaleGlobal()
            End If

            ' GGUISale is read from the cached global object on each call; only that global object
            ' is cached here.
            MyGGUISale = _myGGUISale.GGUISale
        End Get
    End Property
End Module
