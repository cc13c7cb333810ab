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

        ''' <summary>
        ''' Both properties are shared and set by GGSDControl.ConnectDBAll, so every caller sees the
        ''' same access control.
        ''' </summary>
        Public Shared Property CurrentAccessControlType As AccessControlTypeEnum
        Public Shared Property CurrentAccessControl As GAccessControl

        ''' <summary>
        ''' The base implementation controls no product; derived types can decide otherwise.
        ''' </summary>
        Public Overridable Function IsProductControlled(ByVal filter As GProductFilter) As Boolean
            Return False
        End Function

        Public Overridable Function GetAccessControlProduct(ByVal filter As GProductFilter) As GProductView
            Return Nothing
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
            ' The statement has no WHERE clause, so it sets the flag on every CommonConfig row.
            Return GMDBDAO.ExecuteIn("GSDControl", "UPDATE CommonConfig SET ReadOnlyModeForCoder=@p0", ReadOnlyModeForCoder)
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

        ''' <summary>Reads the common configuration and sets the access control it names.</summary>
        Public Function Init() As Boolean
            Return ConnectDBAll()
        End Function

        Public Function ConnectDBAll() As Boolean
            Using db As New GMDBDAO
                ' When the file cannot be opened, the call returns False and leaves the shared
                ' access-control state unchanged.
                If Not db.Init(GMDBDAO.SeasonFile("GSDControl"), False) Then Return False
                Dim rs As DAO.Recordset = db.Read("SELECT AccessControlType, ReadOnlyModeForCoder, MoreInfoPhotoControl FROM CommonConfig")
                ' With no CommonConfig row the result is also False, and nothing is read.
                If rs Is Nothing OrElse rs.EOF Then Return False
                CommonConfig.ReadOnlyModeForCoder = CBool(rs.Fields("ReadOnlyModeForCoder").Value)
                MoreInfoPhotoControl = GBString.ConvertFromSQL(rs.Fields("MoreInfoPhotoControl").Value)
                ' The stored integer is cast directly, so any value other than 1 is not DTA and is
                ' cleared below.
                GAccessControl.CurrentAccessControlType = CType(CInt(rs.Fields("AccessControlType").Value), GAccessControl.AccessControlTypeEnum)
            End Using
            ' This runs after Using has closed the connection.
            If GAccessControl.CurrentAccessControlType <> GAccessControl.AccessControlTypeEnum.DTA Then
                GAccessControl.CurrentAccessControl = Nothing
            ElseIf Not TypeOf GAccessControl.CurrentAccessControl Is GACDTA.GAccessControlDTA Then
                GAccessControl.CurrentAccessControl = New GACDTA.GAccessControlDTA
            End If
            Return True
        End Function

        ''' <summary>Each call opens and closes its own connection; nothing stays open.</summary>
        Public Sub DisconnectDBAll()
        End Sub
    End Class

End Namespace
