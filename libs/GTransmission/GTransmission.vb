Imports GBasic

Namespace GTransmission

    Public Class GDeclaration
        Public Enum ECurrentTransmission
            COMMTYPE_NONE = 0
            COMMTYPE_MULTISITE_CASHDESK = 1
        End Enum

        Public Enum EPathType
            PATH_CASHDESK = 0
        End Enum
    End Class

    Public Class GTGlobal
        Private Shared _gt As GGTransmission

        Public ReadOnly Property GT As GGTransmission
            Get
                If _gt Is Nothing Then _gt = New GGTransmission
                Return _gt
            End Get
        End Property
    End Class

    Public Class GGTransmission
        Public ReadOnly Property TransNet As New GTransNet

        Public ReadOnly Property [Error] As GError
            Get
                Return New GBGlobal().GB.Error
            End Get
        End Property
    End Class

    ''' <summary>Moves files between this desk and another desk's folder.</summary>
    Public Class GTransNet
        Public Enum ECheckCopy
            CHECK_NONE = 0
            CHECK_SIZE = 1
        End Enum

        Public Function SelectDestination(ByVal config As GTransmissionConfig, ByVal localDesk As GData.GCashDesk) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ReceiveFile(ByVal pathType As GDeclaration.EPathType, ByVal localFile As String, ByVal remoteFile As String, ByVal check As ECheckCopy) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function SendFile(ByVal pathType As GDeclaration.EPathType, ByVal localFile As String, ByVal remoteFile As String, ByVal check As ECheckCopy, ByVal moveFile As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub CloseSession()
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class GTransmissionConfig
        Public Property Current As GDeclaration.ECurrentTransmission
        Public Property UseFTP As New GBBoolean
        Public Property NetworkPath As New GBString

        Public Shared Function FindByCashDeskCode(ByVal companyCode As GBString, ByVal deskCode As GBString, ByRef config As GTransmissionConfig) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
