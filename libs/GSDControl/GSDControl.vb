Imports GBasic

Namespace GSDControl

    ''' <summary>The access control in use (for example the DTA back end), Nothing when there is none.</summary>
    Public Class GAccessControl
        Public Enum AccessControlTypeEnum
            None = 0
            DTA = 1
        End Enum

        Public Enum EncodingModeEnum
            SiteCodeBaseCode = 0
            UniqueId = 1
        End Enum

        Public Shared Property CurrentAccessControlType As AccessControlTypeEnum
        Public Shared Property CurrentAccessControl As GAccessControl

        Public Overridable Function IsProductControlled(ByVal filter As GProductFilter) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Overridable Function GetAccessControlProduct(ByVal filter As GProductFilter) As GProductView
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GProductFilter
        Public Property PriceGroup As GData.GPriceGroup
        Public Property Ticket As GData.GTicket
        Public Property TicketUsage As Short
    End Class

    Public Class GProductView
        Public Property Duration As Integer
    End Class

    Public Class GCommonConfig
        Public Property ReadOnlyModeForCoder As Boolean

        Public Function Update() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GSDGlobal
        Private Shared _ggsdc As GGSDControl

        Public ReadOnly Property GGSDC As GGSDControl
            Get
                If _ggsdc Is Nothing Then _ggsdc = New GGSDControl
                Return _ggsdc
            End Get
        End Property
    End Class

    ''' <summary>The access-control library: GSDControl.mdb.</summary>
    Public Class GGSDControl
        Public ReadOnly Property CommonConfig As New GCommonConfig
        Public Property MoreInfoPhotoControl As String = ""

        Public Function Init() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ConnectDBAll() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub DisconnectDBAll()
            Throw New NotImplementedException()
        End Sub
    End Class

End Namespace
