Imports GBasic

Namespace GReport

    Public Class GRGlobal
        Private Shared _gr As GGReport

        Public ReadOnly Property GR As GGReport
            Get
                If _gr Is Nothing Then _gr = New GGReport
                Return _gr
            End Get
        End Property
    End Class

    ''' <summary>The report library: its tables of rows to print live in the report database.</summary>
    Public Class GGReport
        ''' <summary>The reports are shown by the report stand-in; nothing to open.</summary>
        Public Function Init() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>The supervision report: a header, then the desks and their shift files.</summary>
    Public Class GReportSupervision
        Public Sub Header(ByVal company As GData.GCompany, ByVal accountingDate As GBDate, ByVal turnover As String, ByVal label0 As String, ByVal count0 As String, ByVal label1 As String, ByVal count1 As String, ByVal label2 As String, ByVal count2 As String, ByVal label3 As String, ByVal count3 As String, ByVal label4 As String, ByVal count4 As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub Edit()
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class GRSupervCashDesks
        Public Property CashDeskCode As New GBString
        Public Property CashDeskLabel As New GBString
        Public Property TreeLevel As New GBDouble
        Public Property HasFiles As New GBBoolean

        Public Sub DeleteAll(ByVal commit As Boolean)
            Throw New NotImplementedException()
        End Sub

        Public Function AddNew(ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GRSupervFiles
        Public Property CashDeskCode As New GBString
        Public Property FileName As New GBString
        Public Property FCashDeskModel As New GBString
        Public Property FCashDesk As New GBString
        Public Property FUser As New GBString
        Public Property FStatus As New GBString
        Public Property FPositionNb As Integer
        Public Property FCreationDate As New GBDate
        Public Property FAccountingDate As New GBDate
        Public Property FTurnover As New GBDouble

        Public Sub DeleteAll(ByVal commit As Boolean)
            Throw New NotImplementedException()
        End Sub

        Public Function AddNew(ByVal commit As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
