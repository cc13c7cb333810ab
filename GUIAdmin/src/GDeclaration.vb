Option Strict Off
Option Explicit On
Module GDeclaration
    'UPGRADE_NOTE: Seul le code de l'appelant est mis à niveau. Pour plus d'aide, cliquez ici : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3EB477B6-AD02-479A-8AB4-1DF7881CF056"'
    Public Enum EUIAdminDomain
        ''' <summary>
        ''' The values are used as message domain numbers. Members without a value follow the
        ''' previous one, so EUIADSupervCalendar is 15 and EUIADSupervDuration is 16. Inserting a
        ''' member renumbers those after it up to the next explicit value.
        ''' </summary>
        EUIADAdmin = 1
        EUIADConnect
        EUIADConfig = 4
        EUIADNewSeason
        EUIADSeasonList
        EUIADSeasonStatus
        EUIADCloseSeason
        EUIADGlobal
        EUIADControlSale
        EUIADSave
        EUIADControlSaleStatus
        EUIADReportControlSale
        EUIADUnLockSale
        EUIADSupervCalendar
        EUIADSupervDuration
        EUIADSupervision
        EUIADSuperAutomat
        EUIADStateAutomat
        EUIADStateFeeder
        EUIADChangeStateAutomat
        EUIADfrmDAO
        EUIADfrmDatabaseList
        EUIADfrmBackupContent = 25
        EUIADfrmDatabaseReset
    End Enum

    Public Enum EUIAdminGlobal
        ''' <summary>
        ''' Numbering starts at 0, unlike EUIAdminDomain.
        ''' </summary>
        EUIAGCloseG7 = 0
        EUIAGG7Opened
        EUIAGWarning
    End Enum

    ''' <summary>Season status: ESSOpenned is GAdmin's SS_ACTIVE; ESSCopying marks a copy in progress.</summary>
    Public Enum ESeasonStatus
        ESSOpenned = 1
        ESSCopying = 4
    End Enum

    ''' <summary>The cash desk type that may edit seasons.</summary>
    Public Enum GGlobalInitType
        GITAdmin = GData.GCashDesk.ETypeCode.EOffice
    End Enum

End Module

''' <summary>Message domain of the connect texts (EUIAdminDomain.EUIADConnect).</summary>
Public Enum EMessagingErrors
    eResearch = 2
End Enum

''' <summary>Message domains by form.</summary>
Public Enum FrmId
    FrmcloseSeason = 8
    FrmAdminGlobal = 9
End Enum

''' <summary>Messages of the global domain (FrmId.FrmAdminGlobal).</summary>
Public Class FrmAdminGlobal
    Public Enum ELabel
        ErrNotDisconnected = 0
        ErrCloseSeason = 2
    End Enum
End Class

''' <summary>Status bar modes, combined with Or.</summary>
<Flags>
Public Enum MsgBarId
    Estb1Pannel = 1
    EstbInProgress = 2
End Enum

''' <summary>Message numbers of frmChangeStateAutomat's title and label.</summary>
Public Enum MsgType
    TTL = 0
    LBL = 1
End Enum
