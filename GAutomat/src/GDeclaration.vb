#Region "Imports"

Imports System.Drawing.Printing
Imports GKDLibCS

Imports GSaleCS = GSale
Imports GSDControl

#End Region

Public Class GDeclaration


#Region "Enumerations"


    Public Enum EStatePrintTicket
        EprintingNone 'L'impression d'un ticket (par l'automate) n'a pas encore commencé
        EPrintingInProgress 'L'impression d'un ticket (par l'automate) est en cours 
        EPrintingOK 'Les tickets ont été imprimés un à un par l'automate
        EPrintingError 'Les tickets n'ont pas pu tous être imprimés par l'automate (et certains sont partiellement imprimés)
    End Enum

    Public Enum EAutPrinterType
        ''' <summary>
        ''' Each printer type has an explicit number. A new type takes the next free value, 28, so
        ''' existing numbers stay as they are.
        ''' </summary>
        EPTNone = 0
        EPTIER512 = 1
        EPTUBI401 = 2
        EPTELTRON = 3
        EPTINTERMEC4100 = 4
        EPTSD360 = 5
        EPTIER411 = 6
        EPTINTERMEC3400 = 7
        EPTSD550 = 8
        EPTSD360_3 = 9
        EPTSD370_TX_3 = 10
        EPTSDDTL = 11
        EPTINTERMECF4 = 12
        EPTEvolisSB = 13
        EPTEvolisSBT = 14
        EPTEpsonTM88 = 15
        EPTWinPrinter = 16
        EPTKeyDuo = 17
        EPTBCScanner = 18
        EPTBGenericXML = 19
        EPTINTERMECPF4_USB = 20
        EPTCoUnlimited1S = 21
        EPTCoUnlimited3S = 22
        EPTVirtualDTA = 23
        EPTCoUnlimitedLeporello = 24
        EPTCOUnlimitedBasicOPOS = 25
        EPTVirtualPrinter = 26
        EPTKeyDetectorGate = 27
    End Enum

    Public Enum EFeederState
        ''' <summary>
        ''' UNKNOWN is -1, so an unset field, which holds 0, reads as EFS_OK rather than unknown.
        ''' </summary>
        EFS_UNKNOWN = -1
        EFS_OK = 0
        EFS_EMPTY = 1
        EFS_NEAR_EMPTY = 2
    End Enum

    Public Enum EStateSuper
        'L'automate doit être en standby
        'L'automate est en standby
        'L'automate passe en mode suppervision (quelques millièmes de secondes après que démarrages 
        'du thread)
        SST_START
        'L'automate est prêt à effectuer le moindre traitement. Tout est ok (il n'y a pas eu de 
        'problèmes de communication sur les différent racks, pas de problèmes sur les appareils 
        'répandue sur ses derniers (cartouche non vu avec l'Evo par exemple), etc..). La porte 
        'de l'automate est bien fermée et un technicien n'est pas entrain de l'utiliser.
        'Automate est prêt.
        SST_OK
        'Demande provisoire d'arrêt. Elle survient si l'automate n'a plus de papier, ou a un 
        'incident de caisse sur l'évo (caisse pleine par exemple). Un autre cas se produit si 
        'la porte est ouverte.
        'Si le problème est résolu, l'automate passe en mode Running
        'automate en pause
        SST_PAUSE
        'L'automate a une erreur critique. Aucun traitement (impression, vente, etc..) ne peut 
        'être effectué. Un des problèmes peut être un problème de communication avec une des criteria 
        'critiques (automate, imprimante, lecture CB). Il peut aussi s'agir d'un arrêt forcé suite
        'à un problème de connexion Internet avec le serveur NetSD.
        'L'automate est en Standby, une vérification pour remettre au final un generalstatus
        'à OK est fait à la suite
        'automate en erreur critique
        SST_OUT_OF_ORDER
        'Demande définitive d'arrêt. Elle ne peut être levée vie ne mode technBasicUtilisé si la 
        'barrière s'abaisse (coté client).
        'automate en arret
        SST_STOP
        'Demande provisoire d'arrêt forcée. Il faut alors lancer une vente avec la RF. Elle survient
        'lorque la RF a été devaluer, ou pendant la désactivation de la RF.
        ''' <summary>
        ''' automate en pause (forcée depuis la browser) Pour le moment on ne lance pas le forceStandBy
        ''' </summary>
        SST_PAUSE_FORCED
    End Enum

    Public Enum EAutCardType
        ''' <summary>
        ''' Only 0 and 3 are named. Casting 1 or 2 yields a value with no member.
        ''' </summary>
        ECMQ = 0
        ECLUB = 3
    End Enum

    Public Enum EGender
        [Unknown]
        [Male]
        [Female]
    End Enum

    Public Enum EAutPaperSource
        ''' <summary>
        ''' These are single codes, not bit flags. &amp;HC Or &amp;HD gives &amp;HD, not &amp;HF, so
        ''' a source using both paper stacks must be set to EPSPaperStack1_2 rather than built with
        ''' Or. EPSKeyCardStack1_2 is &amp;H14 (20), not &amp;H9 Or &amp;HA (&amp;HB).
        ''' </summary>
        EPSNone = &H0
        EPSPaper = &H1
        EPSOnitContactLess = &H8
        EPSKeyCardStack1 = &H9
        EPSKeyCardStack2 = &HA
        EPSPaperStack1 = &HC
        EPSPaperStack2 = &HD
        EPSPaperStack1_2 = &HF
        EPSKeyCardStack1_2 = &H14
    End Enum

    Public Enum EAutDisplayMode
        EDM_SingleScreen = 0
        EDM_ThreeScreen = 1
        EDM_FourScreen = 2
    End Enum

    Public Enum ELanguageAutomat
        ''' <summary>
        ''' The first eight codes count from 0, so fr is also the value of an unset field and da is
        ''' 7.
        ''' </summary>
        [fr]
        [es]
        [en]
        [de]
        [it]
        [nl]
        [pt]
        [da]
        ''' <summary>
        ''' aa is pinned to 10, so 8 and 9 belong to no language. Each later code counts up from it
        ''' (ab = 11, ae = 12), so inserting a code shifts the value of every code after it.
        ''' </summary>
        [aa] = 10
        [ab]
        [ae]
        [af]
        [ak]
        [am]
        [an]
        [ar]
        [as]
        [av]
        [ay]
        [az]
        [ba]
        [be]
        [bg]
        [bh]
        [bi]
        [bm]
        [bn]
        [bo]
        [br]
        [bs]
        [ca]
        [ce]
        [ch]
        [co]
        [cr]
        [cs]
        [cu]
        [cv]
        [cy]
        [dv]
        [dz]
        [ee]
        [el]
        [eo]
        [et]
        [eu]
        [fa]
        [ff]
        [fi]
        [fj]
        [fo]
        [fy]
        [ga]
        [gd]
        [gl]
        [gn]
        [gu]
        [gv]
        [ha]
        [he]
        [hi]
        [ho]
        [hr]
        [ht]
        [hu]
        [hy]
        [hz]
        [ia]
        [id]
        [ie]
        [ig]
        [ii]
        [ik]
        [io]
        [is]
        [iu]
        [ja]
        [jv]
        [ka]
        [kg]
        [ki]
        [kj]
        [kk]
        [kl]
        [km]
        [kn]
        [ko]
        [kr]
        [ks]
        [ku]
        [kv]
        [kw]
        [ky]
        [la]
        [lb]
        [lg]
        [li]
        [ln]
        [lo]
        [lt]
        [lu]
        [lv]
        [mg]
        [mh]
        [mi]
        [mk]
        [ml]
        [mn]
        [mo]
        [mr]
        [ms]
        [mt]
        [my]
        [na]
        [nb]
        [nd]
        [ne]
        [ng]
        [nn]
        [no]
        [nr]
        [nv]
        [ny]
        [oc]
        [oj]
        [om]
        [or]
        [os]
        [pa]
        [pi]
        [pl]
        [ps]
        [qu]
        [rm]
        [rn]
        [ro]
        [ru]
        [rw]
        [sa]
        [sc]
        [sd]
        [se]
        [sg]
        [sh]
        [si]
        [sk]
        [sl]
        [sm]
        [sn]
        [so]
        [sq]
        [sr]
        [ss]
        [st]
        [su]
        [sv]
        [sw]
        [ta]
        [te]
        [tg]
        [th]
        [ti]
        [tk]
        [tl]
        [tn]
        [to]
        [tr]
        [ts]
        [tt]
        [tw]
        [ty]
        [ug]
        [uk]
        [ur]
        [uz]
        [ve]
        [vi]
        [vo]
        [wa]
        [wo]
        [xh]
        [yi]
        [yo]
        [za]
        [zh]
        [zu]
    End Enum

    Public Enum EContext
        EContextCB
        EContextMagn
        EContextReload
        EContextExtension
        EContextPayLater
        EContextReservation
    End Enum

    Public Enum EReceiptState
        ''' <summary>
        ''' ERS_OK is 0, so an unset receipt state reads as OK.
        ''' </summary>
        ERS_OK
        ERS_EMPTY
        ERS_NEAR_EMPTY
    End Enum

    Public Enum ECheckMagCard
        EMC_OK
        EMC_ERROR_TEXT
        EMC_INIT_NOT_DONE
        EMC_INVALID_CARD_TYPE
        EMC_NO_VALID_TICKETS
        EMC_ERR_CONTRACT_CUSTOMER
        EMC_ERR_PRICEGROUP
    End Enum

    Public Enum EPrintError
        ''' <summary>
        ''' Codes are explicit and sparse. An unset value (0) is none of them, and UnknownError is
        ''' -1.
        ''' </summary>
        UnknownError = -1
        ERSSuccess = 4
        ERSSDExist = 25
        ERSSDKCFull = 28
        ERSDamagedKeycard = 31
        ERSNotEnoughAutorisation = 34
        ERSBadOrMissingKeycard = 52
        ERSSingleUse = 59
        ERSDataCarrierNotAllowed = 82
        ERSCodingFailedKeycardTooFarFromAntenna = 83
        ERSReservedOrderLocked = 1000
    End Enum

    Public Enum ETransmissionAutomat
        ECTNone = 0
        ECTModem = 1
        ECTNetwork = 2
    End Enum

    Public Enum EWriteTransactionMode
        EWTM_CreditCard = 0
        EWTM_Cash = 1
    End Enum

    Public Enum EReservationNumberType
        ''' <summary>
        ''' Numbering starts at 1, so an unset value (0) matches no member. GetReservations only
        ''' tests for WebShopReservationNumber, so 0 is looked up like a DTA number.
        ''' </summary>
        DTAReservationNumber = 1
        WebShopReservationNumber
    End Enum

    ''' <summary>
    ''' This enum corresponds to GetOrderError
    ''' </summary>	
    Public Enum GetReservationsStatus
        ''' <summary>
        ''' GDTA.GetReservations returns the service's GetOrderError code cast straight to this
        ''' type. Every code the service can report must therefore have the same number here:
        ''' Success is 0 and ErrInvalidConfirmationNumber is 12. Inserting or reordering a member
        ''' changes what a returned code means. ErrInvalidProduct (98) and ErrDTANotConfigured (99)
        ''' are returned by GDTA itself.
        ''' </summary>
        [Success]
        ErrNoExist
        ErrCanceled
        ErrAlreadyProduced
        ErrNotPrintable
        ErrContactNotB2C
        ErrTooComplex
        ErrProductNotFound
        ErrConsumerCategoryNotFound
        ErrEmptyReservedOrder
        ErrNegativeQuantity
        ErrUnconsistantQuantity
        ErrInvalidConfirmationNumber

        ErrInvalidProduct = 98

        ErrDTANotConfigured = 99
        ErrCRMNotConnected = 1000
        ErrCRMPaymentNotDefined = 1001
        ErrB2CNotFound = 1002
    End Enum

    Public Enum DTAValidateDataCarrierStatus
        ''' <summary>
        ''' OK is 0. It is also what validation returns when the access control is not DTA, with no
        ''' check of the card.
        ''' </summary>
        OK
        ChipID_not_supported_by_Contractor
        ChipId_not_supported_by_Product
        Valid_Permission_on_same_Pool
        ExceptionHasOccured
    End Enum

#End Region

End Class
