' Configures an automat installation through one-shot shared operations: seeding databases from
' model copies, rewriting the local device configuration, storing DTA sale-channel settings,
' importing contractor catalogs from the inventory service, and choosing which catalogs are sold.
' Each operation follows the same path: start a trace, initialise basics, usually require an
' active season, then connect the device, data and control layers through InitGData and
' InitControl before doing its updates. Operations that replace files first refuse to run while
' database lock files are held, and copy model files before any database is connected. The layers
' live in shared fields that are created on first use and only reconnected afterwards, with no
' locking between calls. Every path that reaches InitGData ends in DisconnectDatabases, through a
' Finally block or the end_ label, and ImportEvent carries progress text to the caller.
Option Strict Off
Option Explicit On 

Imports System.IO
Imports System.Collections.Generic
Imports GKDLibCS
Imports GBasicCS
Imports GDevice
Imports GData
Imports GSDControl
Imports GACDTA
Imports GDTAImport

'Main entry point for GAutomat configuration tool: can create or modify the device configuration and do the inventory import and DTA configuration.
Public Class GDTAConfigurator
    
    'Globals
    Dim Shared GDev As GDevice.GGDevice
    ''' <summary>
    ''' Shared across all calls: InitGData creates these once and, on later calls, only reconnects
    ''' them; a failed Init sets the field back to Nothing so the next call retries a full Init.
    ''' </summary>
    Dim Shared GD As GData.GGData
    ''' <summary>
    ''' Created and reconnected by InitControl in the same lazy way; UpdateGSDControl reads it, so
    ''' it must run after InitControl has succeeded.
    ''' </summary>
    Dim Shared GGSDC As GSDControl.GGSDControl

    ''' <summary>
    ''' Reassigned by every successful InitControl from the current access control; InitControl
    ''' fails when that object is not a GAccessControlDTA.
    ''' </summary>
    Dim Shared ACDTA As GACDTA.GAccessControlDTA

    'Events
    Public Shared Event ImportEvent(ByVal message As String)

    ''' <summary>
    ''' Forwards to GG7.GetGPath, while the private helpers build their database paths from GB.GPath
    ''' instead.
    ''' </summary>
    Public Shared ReadOnly Property GPath() As String
        Get
            Return GG7.GetGPath()
        End Get
    End Property

    'Create a new model database
    Public Shared Function CreateModel() As Boolean
        ' Each operation method replaces GGlobal.MyTrace before anything else, so the trace and
        ' log calls that follow use the GTEGAutomat source.
        GGlobal.MyTrace = New GTrace(TraceSourceEnum.GTEGAutomat)

        ' Unlike the other operations, CreateModel does not check for an active season; failures
        ' before InitGData return directly because nothing is connected yet.
        If Not InitGBasic() Then
            GGlobal.LogError("Init GBasic")
            Return False
        End If

        'Stop if a G7 module is running
        If IsG7Running() Then
            Return False
        End If

        ' Overwrites the GData, GSafe, GSDControl and GACDTA database files with their model
        ' copies; this must come after the lock-file check and before InitGData opens any of them.
        If Not ResetFromModelDB() Then
            Return False
        End If

        If Not InitGData() Then
            GGlobal.LogGError("InitGData failed")
            GoTo end_
        End If

        ' Seeds the freshly copied database; from InitGData on, failures jump to end_ so that any
        ' layer already connected is disconnected.
        If Not GD.InitSkibadgeDTA() Then
            GGlobal.LogGError("Error InitSkibadgeDTA")
            GoTo end_
        End If

        ' The success and failure exits both disconnect, because InitGData may have connected GDev
        ' before a later step failed.
        DisconnectDatabases()
        Return True

end_:
        DisconnectDatabases()
        Return False
    End Function

    'Modify the device configuration
    Public Shared Function ChangeDeviceConfig(ByVal devConfig As DeviceConfig, ByVal readSerialNumberOnly As Boolean) As Boolean
        GGlobal.MyTrace = New GTrace(TraceSourceEnum.GTEGAutomat)
        GGlobal.Trace(TraceLevel.Information, "ChangeDeviceConfig begin. {0} readSerialNumberOnly:{1}", devConfig.ToExtendedString(), readSerialNumberOnly)
        RaiseEvent ImportEvent("ChangeDeviceConfig - Initializing...")

        If Not InitGBasic() Then
            GGlobal.LogError("Init GBasic")

            Return False
        End If
        ' The active season is required here because ResetDeviceConfig copies the model ini into a
        ' LocalIni subfolder named after ActiveSeasonCode.
        If String.IsNullOrEmpty(GB.ActiveSeasonCode) Then
            GGlobal.LogError("No Active Season")

            Return False
        End If

        'Stop if a G7 module is running
        If IsG7Running() Then
            Return False
        End If

        ' Replaces the GDevice ini with its model copy before the device layer is connected, so
        ' UpdateDeviceConfig starts from the model settings.
        If Not ResetDeviceConfig() Then
            Return False
        End If

        If Not InitGData() Then
            GGlobal.LogGError("InitGData failed")
            GoTo end_
        End If

        If Not InitControl() Then
            GoTo end_
        End If

        RaiseEvent ImportEvent("ChangeDeviceConfig - Updating config...")

        ' Printers and readers are cleared here and cleared again at the start of
        ' UpdateDeviceConfig, which then adds the printers for devConfig.
        GDev.ResetPrintersAndReaders()

        If Not UpdateDeviceConfig(devConfig) Then
            GoTo end_
        End If

        ' Runs after InitControl, since it writes through the GGSDC instance that InitControl
        ' created or reconnected.
        If Not UpdateGSDControl(readSerialNumberOnly) Then
            GGlobal.LogGError("UpdateGSDControl")
            GoTo end_
        End If

        DisconnectDatabases()

        GGlobal.Trace(TraceLevel.Information, "ChangeDeviceConfig done. {0} readSerialNumberOnly:{1}", devConfig.ToExtendedString(), readSerialNumberOnly)

        Return True

end_:
        DisconnectDatabases()
        Return False
    End Function

    'Check if import is needed
    Public Enum CheckImportNeededEnum
        ''' <summary>
        ''' ErrorConnectionConcentrator is only returned when ConnectInventory fails; every other
        ''' failure maps to ErrorOccured.
        ''' </summary>
        ErrorOccured
        UpToDate
        ImportNeeded
        ErrorConnectionConcentrator
    End Enum
    ''' <summary>
    ''' A read-only check: unlike Import, it neither resets files nor checks for running modules.
    ''' The Try/Finally disconnects on every return after the season check, including the early
    ''' returns inside it.
    ''' </summary>
    Public Shared Function CheckImportNeeded() As CheckImportNeededEnum
        GGlobal.MyTrace = New GTrace(TraceSourceEnum.GTEGAutomat)
        RaiseEvent ImportEvent("CheckImportNeeded: Initializing...")

        If Not InitGBasic() Then
            GGlobal.LogError("Init GBasic")

            Return CheckImportNeededEnum.ErrorOccured
        End If
        If String.IsNullOrEmpty(GB.ActiveSeasonCode) Then
            GGlobal.LogError("No Active Season")

            Return CheckImportNeededEnum.ErrorOccured
        End If

        Try
            If Not InitGData() Then
                GGlobal.LogGError("InitGData failed")
                Return CheckImportNeededEnum.ErrorOccured
            End If

            ' A NumberOfCompany of zero means the data database has not been seeded by
            ' InitSkibadgeDTA, so there is nothing to compare against and the check stops.
            If GD.NumberOfCompany = 0 Then
                GGlobal.LogError("Empty database (no company)")

                Return CheckImportNeededEnum.ErrorOccured
            End If

            If Not InitControl() Then
                Return CheckImportNeededEnum.ErrorOccured
            End If

            Dim dtaAccessControl As GACDTA.GAccessControlDTA
            ' TryCast yields Nothing rather than throwing when the current access control is of
            ' another type, which is reported as not configured.
            dtaAccessControl = TryCast(GSDControl.GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA)
            If dtaAccessControl Is Nothing Then
                GGlobal.LogGError("DTA access control is not configured")
                Return CheckImportNeededEnum.ErrorOccured
            End If

            ' A DTA access control without a stored config cannot reach the inventory service, so
            ' the check stops before creating the import module.
            If dtaAccessControl.FindConfig() Is Nothing Then
                GGlobal.LogGError("DTA is not configured (config is missing)")
                Return CheckImportNeededEnum.ErrorOccured
            End If

            ' A new import module is created on each call; it must be initialised and connected to
            ' the inventory service before its Importer can be used.
            Dim dtaImportModule As New GDTAImport.GDTGlobal

            If Not dtaImportModule.GDTAImp.Init() Then
                GGlobal.LogGError("Error Init GDTAImport")
                Return CheckImportNeededEnum.ErrorOccured
            End If


            If Not dtaImportModule.GDTAImp.ConnectInventory() Then
                GGlobal.LogGError("Error ConnectInventory")
                Return CheckImportNeededEnum.ErrorConnectionConcentrator
            End If

            Dim infoUpToDate As Boolean = False
            ' CheckContractors returning False with infoUpToDate set to True maps to UpToDate;
            ' False with infoUpToDate False is logged and maps to ErrorOccured; True maps to
            ' ImportNeeded.
            If Not dtaImportModule.GDTAImp.Importer.CheckContractors(True, infoUpToDate) Then
                If infoUpToDate Then
                    Return CheckImportNeededEnum.UpToDate
                Else
                    GGlobal.LogGError("Error CheckContractors")
                End If

                Return CheckImportNeededEnum.ErrorOccured
            End If

            Return CheckImportNeededEnum.ImportNeeded

        Finally
            DisconnectDatabases()
        End Try

    End Function

    'Updates Device Config and DTA Config
    'Reset Inventory if asked
    Public Shared Function Import(ByVal resetInventory As Boolean, ByVal devConfig As DeviceConfig, ByVal scConfig As SaleChannelConfig, ByVal depot As Boolean) As Boolean
        GGlobal.MyTrace = New GTrace(TraceSourceEnum.GTEGAutomat)
        GGlobal.Trace(TraceLevel.Information, "Import begin. resetInventory:{0} depot:{1} {2} {3} ", resetInventory, depot, devConfig.ToExtendedString, scConfig.ToExtendedString())
        RaiseEvent ImportEvent("Import started - Initializing...")


        If Not InitGBasic() Then
            GGlobal.LogError("Init GBasic")

            Return False
        End If
        If String.IsNullOrEmpty(GB.ActiveSeasonCode) Then
            GGlobal.LogError("No Active Season")

            Return False
        End If

        'Stop if a G7 module is running
        If IsG7Running() Then
            Return False
        End If

        'Restart from information model database
        If resetInventory Then
            RaiseEvent ImportEvent("Resetting Inventory...")
            If Not ResetFromModelDB() Then
                Return False
            End If
        End If

        ' The device ini is reset on every import, whether or not the inventory is reset.
        If Not ResetDeviceConfig() Then
            Return False
        End If

        If Not InitGData() Then
            GGlobal.LogGError("InitGData failed")
            GoTo end_
        End If

        ' Seeding is only done after a reset; without one, the existing company data is kept.
        If resetInventory Then
            If Not GD.InitSkibadgeDTA() Then
                GGlobal.LogGError("Error InitSkibadgeDTA")
                GoTo end_
            End If
        End If

        If Not InitControl() Then
            GoTo end_
        End If

        ' The ReadSerialNumberOnly flag of the sale channel config is what sets the control
        ' layer's coder read-only mode during import.
        If Not UpdateGSDControl(scConfig.ReadSerialNumberOnly) Then
            GGlobal.LogGError("UpdateGSDControl")
            GoTo end_
        End If

        ' The DTA connection settings and notification settings from scConfig are stored before
        ' ImportCatalogs creates its own import module and connects to the inventory service.
        If Not UpdateDTAConfig(scConfig) Then
            GGlobal.LogGError("UpdateDTAConfig")
            GoTo end_
        End If

        If Not UpdateDTANotificationConfig(scConfig) Then
            GGlobal.LogGError("UpdateDTANotificationConfig")
            GoTo end_
        End If

        RaiseEvent ImportEvent("Importing Catalogs...")

        ' Passing resetInventory makes an up-to-date result an error after a reset, because a
        ' freshly copied model must have contractors to import.
        If Not ImportCatalogs(resetInventory) Then
            GoTo end_
        End If

        ' UpdateDeviceConfig runs after the catalog import, so the supports it lists through
        ' GetAllSupports are read from the database as it stands after import.
        If Not UpdateDeviceConfig(devConfig) Then
            GoTo end_
        End If

        ' The depot flag ends up in the central cash desk's AutomatForceDeposit field.
        If Not UpdateCashDesk(depot) Then
            GGlobal.LogGError("UpdateCashDesk")
            GoTo end_
        End If

        DisconnectDatabases()

        GGlobal.Trace(TraceLevel.Information, "Import done. resetInventory:{0} depot:{1} {2} {3} ", resetInventory, depot, devConfig.ToExtendedString, scConfig.ToExtendedString())

        Return True

end_:
        DisconnectDatabases()
        Return False
    End Function

    'Get Catalog infos
    Public Enum GetCatalogInfosStatusEnum
        Success
        ErrorOccured
        ErrorConnectionConcentrator
    End Enum
    ''' <summary>
    ''' On every non-success return, catalogs stays Nothing because it is cleared before any check.
    ''' As a side effect, the DTA and notification configs from scConfig are stored before the
    ''' inventory service is queried.
    ''' </summary>
    Public Shared Function GetCatalogInfos(ByVal scConfig As SaleChannelConfig, ByRef catalogs As Catalog()) As GetCatalogInfosStatusEnum
        GGlobal.MyTrace = New GTrace(TraceSourceEnum.GTEGAutomat)
        catalogs = Nothing
        RaiseEvent ImportEvent("GetCatalogInfos: Initializing...")

        If Not InitGBasic() Then
            GGlobal.LogError("Init GBasic")

            Return GetCatalogInfosStatusEnum.ErrorOccured
        End If
        If String.IsNullOrEmpty(GB.ActiveSeasonCode) Then
            GGlobal.LogError("No Active Season")

            Return GetCatalogInfosStatusEnum.ErrorOccured
        End If

        Try
            If Not InitGData() Then
                GGlobal.LogGError("InitGData failed")
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If

            ' Seeding only happens when no company exists, so an already populated database is not
            ' reseeded.
            If GD.NumberOfCompany = 0 Then
                'Initialize Company to have the SiteCode (DTA Config of contractor is checking SiteCode)
                If Not GD.InitSkibadgeDTA() Then
                    GGlobal.LogGError("Error InitSkibadgeDTA")
                    Return GetCatalogInfosStatusEnum.ErrorOccured
                End If
            End If

            If Not InitControl() Then
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If

            ' The configs are written before the access control checks below, so the checks see
            ' the settings just stored from scConfig.
            If Not UpdateDTAConfig(scConfig) Then
                GGlobal.LogGError("UpdateDTAConfig")
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If

            If Not UpdateDTANotificationConfig(scConfig) Then
                GGlobal.LogGError("UpdateDTANotificationConfig")
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If

            Dim dtaAccessControl As GACDTA.GAccessControlDTA
            dtaAccessControl = TryCast(GSDControl.GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA)
            If dtaAccessControl Is Nothing Then
                GGlobal.LogGError("DTA access control is not configured")
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If

            If dtaAccessControl.FindConfig() Is Nothing Then
                GGlobal.LogGError("DTA is not configured (config is missing)")
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If

            Dim dtaImportModule As New GDTAImport.GDTGlobal

            If Not dtaImportModule.GDTAImp.Init() Then
                GGlobal.LogGError("Error Init GDTAImport")
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If


            If Not dtaImportModule.GDTAImp.ConnectInventory() Then
                GGlobal.LogGError("Error ConnectInventory")
                Return GetCatalogInfosStatusEnum.ErrorConnectionConcentrator
            End If

            Dim catalogInfoList As List(Of InventoryService.CatalogInfo)
            catalogInfoList = dtaImportModule.GDTAImp.Importer.GetCatalogInfos()

            If catalogInfoList Is Nothing Then
                GGlobal.LogGError("Error GetCatalogInfos")
                Return GetCatalogInfosStatusEnum.ErrorOccured
            End If

            Dim lCatalogs As New List(Of Catalog)
            For Each catalogInfo As InventoryService.CatalogInfo In catalogInfoList
                ' Catalogs from the service are shown with the name in brackets and marked
                ' enabled; a catalog named Alpine becomes "[Alpine]".
                lCatalogs.Add(New Catalog(catalogInfo.CatalogId, "[" & catalogInfo.Name & "]", True))
            Next

            catalogs = lCatalogs.ToArray

            Return GetCatalogInfosStatusEnum.Success

        Finally
            DisconnectDatabases()
        End Try
    End Function

    'Get the list of all Catalogs
    Public Shared Function GetCatalogs() As Catalog()
        ' Returns Nothing on any failure, and an empty array when the company has no contractors,
        ' so callers can tell the two apart.
        GGlobal.MyTrace = New GTrace(TraceSourceEnum.GTEGAutomat)

        If Not InitGBasic() Then
            GGlobal.LogError("Init GBasic")

            Return Nothing
        End If
        If String.IsNullOrEmpty(GB.ActiveSeasonCode) Then
            GGlobal.LogError("No Active Season")

            Return Nothing
        End If

        If Not InitGData() Then
            GGlobal.LogGError("InitGData failed")
            GoTo end_
        End If

        If Not InitControl() Then
            GoTo end_
        End If

        Dim lCatalogs As New List(Of Catalog)

        Dim contractors As List(Of GContractorCatalogue)
        contractors = GContractorCatalogue.GetAllContractors(GD.CompanyCode)

        If contractors Is Nothing Then
            GGlobal.LogGError("GetAllContractors failed")
            GoTo end_
        End If

        For Each contractor As GContractorCatalogue In contractors
            ' Unlike GetCatalogInfos, names are taken as stored and the enabled flag comes from
            ' each contractor's SaleEnabled value.
            lCatalogs.Add(New Catalog(contractor.CatalogId.Value, contractor.Name.Value, contractor.SaleEnabled.Value))
        Next

        DisconnectDatabases()

        Return lCatalogs.ToArray

end_:
        DisconnectDatabases()
        Return Nothing
    End Function

    'Mark some Catalogs as enabled for sales, the others are disabled
    Public Shared Function SetCatalogsEnabledForSale(ByVal catalogIds As String()) As Boolean
        ' Each contractor is first set to not enabled, then enabled only if its CatalogId appears
        ' in catalogIds. Nothing or an empty array disables all of them, duplicate ids have no
        ' extra effect, and ids matching no contractor are ignored.
        GGlobal.MyTrace = New GTrace(TraceSourceEnum.GTEGAutomat)

        If Not InitGBasic() Then
            GGlobal.LogError("Init GBasic")

            Return False
        End If
        If String.IsNullOrEmpty(GB.ActiveSeasonCode) Then
            GGlobal.LogError("No Active Season")

            Return False
        End If

        If Not InitGData() Then
            GGlobal.LogGError("InitGData failed")
            GoTo end_
        End If

        If Not InitControl() Then
            GoTo end_
        End If

        Dim contractors As List(Of GContractorCatalogue)
        contractors = GContractorCatalogue.GetAllContractors(GD.CompanyCode)

        If contractors Is Nothing Then
            GGlobal.LogGError("GetAllContractors failed")
            GoTo end_
        End If

        For Each con As GContractorCatalogue In contractors
            con.SaleEnabled.Value = False
            If catalogIds IsNot Nothing Then
                For Each catalogId As String In catalogIds
                    If catalogId = con.CatalogId.Value Then
                        con.SaleEnabled.Value = True
                        Exit For
                    End If
                Next
            End If

            ' Contractors are updated one at a time; if one update fails, the loop stops and
            ' contractors already updated in earlier iterations are not rolled back here.
            If Not con.Update(True) Then
                GGlobal.LogGError("Contractor Update failed")
                GoTo end_
            End If
        Next

        DisconnectDatabases()

        Return True

end_:
        DisconnectDatabases()
        Return False

    End Function

    '-----------------Private stuff -------------------------------

    'Return true if G7 is still running
    Private Shared Function IsG7Running() As Boolean
        ' Deleting each .ldb lock file in the DB folder succeeds only when no process holds it
        ' open. The first file that cannot be deleted is treated as a running module, and
        ' remaining lock files are left untouched.
        Dim files As String() = Directory.GetFiles(Path.Combine(GB.GPath, "DB"), "*.ldb")
        For Each fileName As String In files
            Try
                File.Delete(fileName)
            Catch ex As Exception
                GGlobal.LogError("Cannot proceed because some G7 modules are still running. File in use <" & fileName & "> " & ex.Message)
                Return True
            End Try
        Next

        Return False
    End Function

    ''' <summary>
    ''' Copies stop at the first failure, leaving any databases already copied in their replaced
    ''' state.
    ''' </summary>
    Private Shared Function ResetFromModelDB() As Boolean

        If Not CopyModelDB("GData") Then
            Return False
        End If

        If Not CopyModelDB("GSafe") Then
            Return False
        End If

        If Not CopyModelDB("GSDControl") Then
            Return False
        End If

        If Not CopyModelDB("GACDTA") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A new GCConfig is filled entirely from scConfig and stored through Update; the result of
    ''' Update is the result of this method.
    ''' </summary>
    Private Shared Function UpdateDTAConfig(ByVal scConfig As SaleChannelConfig) As Boolean
        Dim cConfig As New GACDTA.GCConfig

        cConfig.ShortName = scConfig.ShortName
        cConfig.UserName = scConfig.UserName
        cConfig.Password = scConfig.Password
        cConfig.InventoryServiceURL = scConfig.InventoryServiceURL
        cConfig.PermissionServiceURL = scConfig.PermissionServiceURL
        cConfig.SalesServiceURL = scConfig.SalesServiceURL
        cConfig.ContactServiceURL = scConfig.ContactServiceURL
        cConfig.EncodingMode = GSDControl.GAccessControl.EncodingModeEnum.SiteCodeBaseCode
        cConfig.EncodingMode = scConfig.EncodingMode
        cConfig.PointOfSaleName = scConfig.PointOfSaleName
        cConfig.WorkingClient = scConfig.WorkingClient

        If Not cConfig.Update() Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The stored LastCall is always the null date produced by SetDateNull, never a value from
    ''' scConfig.
    ''' </summary>
    Private Shared Function UpdateDTANotificationConfig(ByVal scConfig As SaleChannelConfig) As Boolean
        Dim dtaNotifConfig As New GACDTA.GNotificationConfig

        Dim dateLC As New GBasic.GBDate

        dateLC.SetDateNull()

        dtaNotifConfig.ShortName = scConfig.ShortName
        dtaNotifConfig.UserName = scConfig.UserName
        dtaNotifConfig.Password = scConfig.Password
        dtaNotifConfig.LastCall = dateLC.Value

        dtaNotifConfig.ConfigurationServiceURL = scConfig.ConfigurationServiceURL

        If Not dtaNotifConfig.Update() Then
            Return False
        End If

        Return True
    End Function

    Private Shared Function UpdateCashDesk(ByVal deposit As Boolean) As Boolean
        Dim cashDesk As New GData.GCashDesk
        ' FindCentral fills cashDesk with the central cash desk of the current company; when none
        ' is found, the method fails without writing anything.
        If Not GD.FindCentral(GD.CompanyCode, cashDesk) Then
            Return False
        End If

        cashDesk.AutomatForceDeposit.Value = deposit
        cashDesk.AutomatCaskDeskModelCode.Value = "00000"

        If Not cashDesk.Update(True) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The copy target is a subfolder named by the active season code, so that code must already be
    ''' set.
    ''' </summary>
    Private Shared Function ResetDeviceConfig() As Boolean

        If Not CopyModelLocalIni("GDevice") Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the whole device configuration: one main printer from devConfig, an optional extra
    ''' KD printer, then print and view supports for each support of the company, all committed by
    ''' GDev.Save. Returns False for an unknown or unsupported printer type before anything is
    ''' saved.
    ''' </summary>
    Private Shared Function UpdateDeviceConfig(ByVal devConfig As DeviceConfig) As Boolean
        ' LPT1 is the fallback when no parallel port is found; the port name is only used by the
        ' EPTSD370_TX_3 case.
        Dim portName As String = "LPT1"
        Dim parallelPorts As String() = Tool.GetParallelPortNames()
        If parallelPorts.Length > 0 Then
            portName = parallelPorts(0)
        End If

        GDev.ResetPrintersAndReaders()

        'Printer
        Dim printer As New GPrinter
        With printer
            ' GetKnownPrinterType returns Nothing for a type it does not know, which stops the
            ' method before the printer is added.
            .PrinterType = GPrinterType.GetKnownPrinterType(devConfig.PrinterType)
            If .PrinterType Is Nothing Then
                GGlobal.LogError("UpdateDeviceConfig - Invalid PrinterType : " & devConfig.PrinterType.ToString)
                Return False
            End If

            .PrinterName = .PrinterType.ToString
            .Connection = GB.GLocalPath
            .IsLocal = False
            Select Case devConfig.PrinterType
                Case EAutPrinterType.EPTKeyDuo
                    ' Serial parameters are port, baud, parity, data bits and stop bits;
                    ' SerialPortKeyDetector 3 gives "COM3,19200,N,8,1".
                    .Param = "COM" & devConfig.SerialPortKeyDetector.ToString & ",19200,N,8,1"
                Case EAutPrinterType.EPTKeyDetectorGate
                    .Param = "COM" & devConfig.SerialPortKeyDetector.ToString & ",115200,N,8,1"
                Case EAutPrinterType.EPTEvolisSBT
                    .Param = "LPT1,"

                Case EAutPrinterType.EPTEvolisSB
                    .Param = "LPT1,"

                    'Write Evolis specific parameters
                    Dim config As New GBasic.GConfig
                    Dim portValue As Short
                    Dim boolValue As Boolean
                    ' Evolis settings go to GEvoSB.ini directly under LocalIni, not under the
                    ' season folder. CShort raises an overflow exception for port or model values
                    ' outside the Short range.
                    config.Init(GB.GLocalPath & "\LocalIni\GEvoSB.ini")
                    portValue = CShort(devConfig.SerialPortKeyDetector)
                    config.WriteInteger("Param", "Port", portValue)
                    boolValue = devConfig.RotatePrint
                    config.WriteBoolean("Param", "RotatePrint", boolValue)
                    portValue = CShort(devConfig.EvolisKDModel)
                    config.WriteInteger("Param", "KDModel", portValue)

                Case EAutPrinterType.EPTINTERMECPF4_USB
                    .Param = "USB,"

                Case EAutPrinterType.EPTVirtualPrinter
                    .Param = ""

                Case EAutPrinterType.EPTCoUnlimited1S, EAutPrinterType.EPTCoUnlimited3S
                    .Param = "USB,"

                Case EAutPrinterType.EPTSD370_TX_3
                    .Param = portName + ","
                ' Any printer type without a case here, including several handled in the paper
                ' support section below, fails the whole update.
                Case Else
                    GGlobal.LogError("UpdateDeviceConfig - PrinterType not supported: " & devConfig.PrinterType.ToString)
                    Return False
            End Select

            ' AddNew registers the printer only after its Param is set, so the early returns above
            ' leave no half-configured printer behind.
            .AddNew()
        End With

        'Evolis: second printer needed for Serial KD ?
        Dim kdPrinter As GDevice.GPrinter
        ' kdPrinter ends up as a separate KD gate printer when an EvolisSB has a KDGate model and
        ' an external port above zero, as Nothing when that port is zero, and as the main printer
        ' otherwise.
        If devConfig.PrinterType = EAutPrinterType.EPTEvolisSB And devConfig.EvolisKDModel = EvoKDModel.KDGate Then
            If devConfig.SerialPortKDGateExt > 0 Then
                kdPrinter = New GPrinter

                kdPrinter.PrinterType = GPrinterType.GetKnownPrinterType(GDevice.GDeclaration.EPrinterType.EPTKDGateExt)
                kdPrinter.PrinterName = kdPrinter.PrinterType.ToString
                kdPrinter.Connection = GB.GLocalPath
                kdPrinter.IsLocal = False
                kdPrinter.Param = "COM" & devConfig.SerialPortKDGateExt.ToString & ",115200,N,8,1"
                kdPrinter.AddNew()
            Else
                kdPrinter = Nothing
            End If

        Else
            kdPrinter = printer
        End If

        '------------- PrintSupport
        Dim printSupports As New List(Of GPrintSupport)
        Dim viewSupports As New List(Of GViewSupport)

        ' Supports without a MediaKind are skipped; the others get print and view supports based
        ' on their media kind and on the printer type.
        For Each support As GSupport In GetAllSupports()

            If support.MediaKind IsNot Nothing Then
                Select Case support.MediaKind.Value
                    Case GDevice.GDeclaration.MediaKindEnum.Logical_Swatch
                        ' Swatch supports are only mapped when the KD printer exists and its type
                        ' supports SwatchGlove; each mapped support also creates its own reader
                        ' bound to that printer.
                        If Not (kdPrinter IsNot Nothing AndAlso kdPrinter.PrinterType.IsMediaKindSupported(GDevice.MediaKind.SwatchGlove)) Then
                            Continue For
                        End If
                        printSupports.Add(New GPrintSupport(support, kdPrinter, PrinterSource.OnitContactLess))

                        'Add the reader too
                        Dim kdGate As New GReader
                        kdGate.SetReaderPrinter(kdPrinter)
                        kdGate.AddNew()
                        viewSupports.Add(New GViewSupport(support, kdGate, PrinterSource.OnitContactLess))

                    Case GDevice.GDeclaration.MediaKindEnum.ComChip, GDevice.GDeclaration.MediaKindEnum.Both
                        'Add print support for this kind of media
                        Select Case devConfig.PrinterType
                            Case EAutPrinterType.EPTKeyDuo, EAutPrinterType.EPTKeyDetectorGate
                                printSupports.Add(New GPrintSupport(support, printer, PrinterSource.OnitContactLess))

                            Case EAutPrinterType.EPTEvolisSB
                                ' For EvolisSB, the contactless paper source depends on the media
                                ' stacks; a configuration with no contactless stack leaves this
                                ' support unmapped.
                                Dim paperSource As GDevice.GDeclaration.EPaperSource = GetPaperSourceEvolisSB(devConfig, True)
                                If paperSource = EPaperSource.Pap_INVALID Then
                                    Continue For
                                End If
                                printSupports.Add(New GPrintSupport(support, printer, PrinterSource.GetKnownPrinterSource(paperSource)))

                            Case EAutPrinterType.EPTCoUnlimited1S, EAutPrinterType.EPTVirtualPrinter
                                printSupports.Add(New GPrintSupport(support, printer, PrinterSource.KeyCardStack))

                            Case EAutPrinterType.EPTSD370_TX_3, EAutPrinterType.EPTCoUnlimited3S
                                printSupports.Add(New GPrintSupport(support, printer, PrinterSource.KeyCardStack1))

                        End Select

                    Case GDevice.GDeclaration.MediaKindEnum.Paper

                        'Add print support for this kind of media
                        Select Case devConfig.PrinterType

                        ' These printer types get no paper support; a printer type not listed in
                        ' any case is also left without one.
                        Case EAutPrinterType.EPTSDDTL, EAutPrinterType.EPTINTERMECF4, EAutPrinterType.EPTEpsonTM88, EAutPrinterType.EPTWinPrinter _
                             , EAutPrinterType.EPTKeyDuo, EAutPrinterType.EPTBCScanner, EAutPrinterType.EPTBGenericXML, EAutPrinterType.EPTKeyDetectorGate
                            'Do nothing
                        Case EAutPrinterType.EPTEvolisSB
                            Dim paperSource As GDevice.GDeclaration.EPaperSource = GetPaperSourceEvolisSB(devConfig, False)
                            If paperSource = EPaperSource.Pap_INVALID Then
                                Continue For
                            End If
                            printSupports.Add(New GPrintSupport(support, printer, PrinterSource.GetKnownPrinterSource(paperSource)))

                        Case EAutPrinterType.EPTCoUnlimited1S, EAutPrinterType.EPTVirtualPrinter
                            printSupports.Add(New GPrintSupport(support, printer, PrinterSource.PaperBack))

                        Case EAutPrinterType.EPTSD370_TX_3, EAutPrinterType.EPTCoUnlimited3S
                            printSupports.Add(New GPrintSupport(support, printer, PrinterSource.PaperStack1))

                        Case EAutPrinterType.EPTEvolisSBT, EAutPrinterType.EPTINTERMECPF4_USB
                            printSupports.Add(New GPrintSupport(support, printer, PrinterSource.Paper))
                    End Select
                End Select
            End If

        Next
        ' Both support lists are saved before GDev.Save, which is the step whose failure is
        ' reported as an UpdateDeviceConfig error.
        SavePrintSupports(printSupports)
        SaveViewSupports(viewSupports)

        If Not GDev.Save() Then
            GGlobal.LogGError("UpdateDeviceConfig")
            Return False
        End If

        Return True
    End Function

    Private Shared Sub SavePrintSupports(ByVal supports As List(Of GPrintSupport))
        ' Entries without a printer are dropped, then the remaining ones are written in a single
        ' SaveAll call as print supports.
        Dim list As New List(Of GDSupport)
        For Each sup As GData.GPrintSupport In supports
            If sup.Printer IsNot Nothing Then
                list.Add(New GDevice.GDSupport(sup.Support.CompanyCode.Value, sup.Support.Code.Value, sup.Printer, sup.PrinterSource))
            End If
        Next

        GDSupport.SaveAll(list.ToArray(), GDevice.GDeclaration.SupportTypeEnum.PrintSupport)
    End Sub

    Private Shared Sub SaveViewSupports(ByVal supports As List(Of GViewSupport))
        ' Same filtering as SavePrintSupports, using the reader of each entry.
        Dim list As New List(Of GDSupportView)
        For Each sup As GData.GViewSupport In supports
            If sup.Reader IsNot Nothing Then
                list.Add(New GDevice.GDSupportView(sup.Support.CompanyCode.Value, sup.Support.Code.Value, sup.Reader, sup.ReaderSource))
            End If
        Next

        GDSupportView.SaveAll(list.ToArray())
    End Sub

    Private Shared Function GetAllSupports() As List(Of GSupport)
        ' A missing company yields an empty list, so UpdateDeviceConfig then saves no supports
        ' rather than failing.
        Dim company As GCompany = GData.GDataProxy.GetCompany(GD.CompanyCode)
        If company Is Nothing Then
            Return New List(Of GSupport)
        End If

        Dim supports As New List(Of GSupport)
        Dim lItem As GBasic.GItemList
        lItem = GSupport.MakeItemList(company, True)

        For Each item As GBasic.GItem In lItem
            ' Each item's Code and Suffix form the key used to load the support; items whose
            ' support cannot be loaded are skipped.
            Dim sup As GSupport = GDataProxy.GetSupport(New GBasic.GCodeAndCompany(item.Code, item.Suffix))
            If sup IsNot Nothing Then
                supports.Add(sup)
            End If
        Next

        Return supports
    End Function

    ''' <summary>
    ''' Maps the two Evolis media stacks to a paper source. For contactless media, both stacks give
    ''' Pap_DOUBLE_LEFT, stack 1 only gives Pap_LEFT and stack 2 only gives Pap_RIGHT; for paper the
    ''' same pattern gives Pap_DOUBLE, Pap_TopTransaction or Pap_BottomTransaction. Pap_INVALID
    ''' means neither stack holds that media.
    ''' </summary>
    Private Shared Function GetPaperSourceEvolisSB(ByVal devConfig As DeviceConfig, ByVal isContactless As Boolean) As GDevice.GDeclaration.EPaperSource
        If isContactless Then
            If devConfig.MediaStack1 = MediaType.Contactless And devConfig.MediaStack2 = MediaType.Contactless Then
                Return GDevice.GDeclaration.EPaperSource.Pap_DOUBLE_LEFT
            ElseIf devConfig.MediaStack1 = MediaType.Contactless Then
                Return GDevice.GDeclaration.EPaperSource.Pap_LEFT
            ElseIf devConfig.MediaStack2 = MediaType.Contactless Then
                Return GDevice.GDeclaration.EPaperSource.Pap_RIGHT
            Else
                Return GDevice.GDeclaration.EPaperSource.Pap_INVALID
            End If
        Else
            If devConfig.MediaStack1 = MediaType.Paper And devConfig.MediaStack2 = MediaType.Paper Then
                Return GDevice.GDeclaration.EPaperSource.Pap_DOUBLE
            ElseIf devConfig.MediaStack1 = MediaType.Paper Then
                Return GDevice.GDeclaration.EPaperSource.Pap_TopTransaction
            ElseIf devConfig.MediaStack2 = MediaType.Paper Then
                Return GDevice.GDeclaration.EPaperSource.Pap_BottomTransaction
            Else
                Return GDevice.GDeclaration.EPaperSource.Pap_INVALID
            End If
        End If
    End Function

    'Init Gbasic paths etc...
    Private Shared Function InitGBasic() As Boolean
        Return GB.Init(True)
    End Function

    'Init GDevice, GData
    Private Shared Function InitGData() As Boolean
        ' GDev is handled before GD, so a failed GDev Init returns before GD is created or
        ' connected.
        If GDev Is Nothing Then
            GDev = (New GDevGlobal).GDev
            If Not GDev.Init() Then
                GDev = Nothing
                Return False
            End If
        Else
            If Not GDev.ConnectDB() Then
                Return False
            End If
        End If

        If GD Is Nothing Then
            GD = (New GDGlobal).GD
            If Not GD.Init() Then
                GD = Nothing
                Return False
            End If
        Else
            If Not GD.ConnectDB() Then
                Return False
            End If
        End If

        Return True
    End Function

    'Init GSDControl
    Private Shared Function InitControl() As Boolean
        ' Same lazy pattern as InitGData, except that an existing instance reconnects through
        ' ConnectDBAll.
        If GGSDC Is Nothing Then
            GGSDC = (New GSDGlobal).GGSDC
            If Not GGSDC.Init() Then
                GGSDC = Nothing
                GGlobal.LogGError("InitControl failed")

                Return False
            End If
        Else
            If Not GGSDC.ConnectDBAll() Then
                GGlobal.LogGError("InitControl ConnectDBAll failed")

                Return False
            End If
        End If

        ' The access control type is checked on every call, even when GGSDC already existed,
        ' because the current access control may be a different type.
        ACDTA = TryCast(GSDControl.GAccessControl.CurrentAccessControl, GACDTA.GAccessControlDTA)
        If ACDTA Is Nothing Then
            GGlobal.LogError("Wrong Access Control Type : must be GAccessControlDTA")

            Return False
        End If

        Return True
    End Function

    'Must be done after requests that need all clients connected 
    Private Shared Function UpdateGSDControl(ByVal readSerialNumberOnly As Boolean) As Boolean
        ' The flag is stored in the common config, and the result of its Update is returned as is.
        GGSDC.CommonConfig.ReadOnlyModeForCoder = readSerialNumberOnly
        Return GGSDC.CommonConfig.Update()
    End Function

    Private Shared Sub DisconnectDatabases()
        ' Each layer is disconnected only if it was created, so this can run after a failure at
        ' any stage of initialisation.
        If GDev IsNot Nothing Then
            GDev.DisconnectDB()
        End If

        If GD IsNot Nothing Then
            GD.DisconnectDB()
        End If

        If GGSDC IsNot Nothing Then
            GGSDC.DisconnectDBAll()
        End If

        'Garbage collect to free databases
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private Shared Function CopyModelDB(ByVal fileName As String) As Boolean
        Dim srcFileName As String
        Dim dstFileName As String

        ' For "GData", the source is ModelDB\GData.mdb under G7Path and the target is DB\GData.mdb
        ' under GPath; an existing target is overwritten.
        srcFileName = Path.Combine(GB.G7Path, "ModelDB\" & fileName & ".mdb")
        dstFileName = Path.Combine(GB.GPath, "DB\" & fileName & ".mdb")

        Try
            File.Copy(srcFileName, dstFileName, True)
        Catch ex As Exception
            GGlobal.LogError("CopyModelDB " & ex.Message)
            Return False
        End Try

        Return True
    End Function

    Private Shared Function CopyModelLocalIni(ByVal fileName As String) As Boolean
        Dim srcFileName As String
        Dim dstDir As String
        Dim dstFileName As String

        srcFileName = Path.Combine(GB.G7Path, "ModelLocalIni\" & fileName & ".ini")

        ' With active season code S, the target becomes LocalIni\S\GDevice.ini under GLocalPath;
        ' CreateDirectory does nothing when the folder already exists.
        dstDir = Path.Combine(GB.GLocalPath, "LocalIni\" & GB.ActiveSeasonCode)
        dstFileName = Path.Combine(dstDir, fileName & ".ini")

        Try
            Directory.CreateDirectory(dstDir)
            File.Copy(srcFileName, dstFileName, True)
        Catch ex As Exception
            GGlobal.LogError("CopyModelLocalIni " & ex.Message)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Relays each importer message to ImportEvent so the caller sees progress while contractors
    ''' are imported.
    ''' </summary>
    Private Shared Sub HandleDTAImport(ByVal message As String)
        RaiseEvent ImportEvent(message)
    End Sub

    'Import all Contractors Catalogs
    Private Shared Function ImportCatalogs(ByVal razModel As Boolean) As Boolean
        ' Repeats the init, connect and check sequence of CheckImportNeeded, but failures here
        ' only return False, without a separate connection error status.
        Dim dtaImportModule As New GDTAImport.GDTGlobal

        If Not dtaImportModule.GDTAImp.Init() Then
            GGlobal.LogGError("Error Init GDTAImport")
            Return False
        End If


        If Not dtaImportModule.GDTAImp.ConnectInventory() Then
            GGlobal.LogGError("Error ConnectInventory")
            Return False
        End If


        Dim infoUpToDate As Boolean = False

        If Not dtaImportModule.GDTAImp.Importer.CheckContractors(True, infoUpToDate) Then
            If infoUpToDate Then
                ' After a reset, an up-to-date result is an error because the model database
                ' should have contractors to import; without a reset it counts as success with
                ' nothing done.
                If razModel Then
                    'An error : we should have something to import 
                    GGlobal.LogError("CheckContractors: nothing to import")
                    Return False
                Else
                    GGlobal.Trace(TraceLevel.Information, "CheckContractors: nothing to do")
                    Return True
                End If
            Else
                GGlobal.LogGError("Error CheckContractors")
            End If

            Return False
        End If

        'Perform the import
        AddHandler dtaImportModule.GDTAImp.Importer.MessageEvent, AddressOf HandleDTAImport
        Dim importOk As Boolean = dtaImportModule.GDTAImp.Importer.ImportContractors(True)
        RemoveHandler dtaImportModule.GDTAImp.Importer.MessageEvent, AddressOf HandleDTAImport

        If Not importOk Then
            GGlobal.LogGError("Error ImportContractors")

            Return False
        End If

        Return True
    End Function

    'Return the last log error
    Public Shared Function GetLastError() As String
        ' Returns the last error text held by GGlobal, including errors logged by the failed
        ' operation.
        Return GGlobal.GetLastError
    End Function

   
End Class
