Imports GBasic

Namespace GSale

    ''' <summary>Hands out the one GGSale of the process.</summary>
    Public Class GSLGlobal
        ''' <summary>
        ''' Every GSLGlobal shares one GGSale through the shared field.
        ''' </summary>
        Private Shared _gsl As GGSale

        Public ReadOnly Property GSL As GGSale
            Get
                If _gsl Is Nothing Then _gsl = New GGSale
                Return _gsl
            End Get
        End Property
    End Class

    Public Class GDeclaration
        ''' <summary>Bit flags of a shift's status, as the supervision files show them too.</summary>
        <Flags>
        Public Enum ECashStateStatus
            ''' <summary>
            ''' Flags combine, so a closed and transmitted shift has status &amp;H6.
            ''' </summary>
            SCSOpen = &H1
            SCSClosed = &H2
            SCSTransmitted = &H4
            OnAccount = &H8
            SCSPictureMade = &H10
        End Enum
    End Class

    ''' <summary>
    ''' The sale library. A shift (cash state) is one database file, its SCashState row and its
    ''' operations; shift files lie under GPath\DB\&lt;company&gt;\. One shift is connected at a time.
    ''' </summary>
    Public Class GGSale
        Implements IDatabaseConfigurator

        ''' <summary>
        ''' This is set by GetSCashStateFromFile and becomes Nothing when the last file read failed.
        ''' </summary>
        Public Property SCashState As GSCashState

        ''' <summary>
        ''' This connection to the current shift file stays open between calls; Shift exposes it to
        ''' GSCashState and GSOperation.
        ''' </summary>
        Private _shift As GMDBDAO

        Public ReadOnly Property [Error] As GError
            Get
                Return New GBGlobal().GB.Error
            End Get
        End Property

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            ' One GSale file under GPath\DB serves every company; it is separate from the shift
            ' files below the company folders.
            Return GDsn.OfAccessFile(New GBGlobal().GB.GPath & "\DB\GSale.mdb")
        End Function

        ''' <summary>Reads the SCashState row of a shift file; the file stays connected.</summary>
        Private Shared Function ReadShift(ByVal fileName As String, ByVal db As GMDBDAO) As GSCashState
            ' The caller owns db: on success the connection stays open inside it, and the caller
            ' must dispose it.
            If Not db.Init(fileName, False) Then Return Nothing
            Dim rs As DAO.Recordset = db.Read("SELECT * FROM SCashState")
            ' An empty SCashState table gives Nothing, and only the first row is read.
            If rs Is Nothing OrElse rs.EOF Then Return Nothing
            Dim shift As New GSCashState With {.FileName = fileName}
            shift.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            shift.InternalRef.SQLToVB(rs.Fields("InternalRef").Value)
            shift.UserCode.SQLToVB(rs.Fields("UserCode").Value)
            shift.CashDeskCode.SQLToVB(rs.Fields("CashDeskCode").Value)
            shift.CashDeskModelCode.SQLToVB(rs.Fields("CashDeskModelCode").Value)
            ' CInt on a Null field raises InvalidCastException.
            shift.PositionNumber = CInt(rs.Fields("PositionNumber").Value)
            shift.NumFirstTicket = CInt(rs.Fields("NumFirstTicket").Value)
            shift.NumLastTicket = CInt(rs.Fields("NumLastTicket").Value)
            shift.AccountingDate.SQLToVB(rs.Fields("AccountingDate").Value)
            shift.CreationDate.SQLToVB(rs.Fields("CreationDate").Value)
            ' The stored integer is taken as a set of ECashStateStatus flags.
            shift.Status = CType(rs.Fields("Status").Value, GDeclaration.ECashStateStatus)
            shift.Signature = GBString.ConvertFromSQL(rs.Fields("Signature").Value)
            Return shift
        End Function

        ''' <summary>Connects a shift file and loads it into SCashState; False when it can't be read (damaged).</summary>
        Public Function GetSCashStateFromFile(ByVal fileName As String) As Boolean
            ' The previous shift is closed first, so at most one shift connection is held.
            DisconnectSCashState()
            _shift = New GMDBDAO
            ' On failure SCashState becomes Nothing, replacing the previously loaded shift.
            SCashState = ReadShift(fileName, _shift)
            Return SCashState IsNot Nothing
        End Function

        Public Function ConnectSCashState(ByVal shift As GSCashState, ByVal accountingDate As GBDate) As Boolean
            ' Only the shift's file name is used; the row is read again, so SCashState becomes a
            ' new object, not shift itself.
            Return GetSCashStateFromFile(shift.GetFileName())
        End Function

        Public Sub DisconnectSCashState()
            If _shift IsNot Nothing Then _shift.Dispose()
            _shift = Nothing
        End Sub

        Friend ReadOnly Property Shift As GMDBDAO
            Get
                Return _shift
            End Get
        End Property

        ''' <summary>The turnover of the connected shift: the sum of its operations in that currency.</summary>
        Public Sub CalculateTurnOver(ByVal currency As Object, ByVal filter As Object, ByRef turnover As Double, ByRef turnover2 As Double, ByVal flag As Boolean)
            ' With no currency the code is empty, and the @p0='' term then matches every row; with
            ' code EUR, only EUR rows and rows without a currency are summed.
            Dim code As String = If(currency Is Nothing, "", CType(currency, GData.GCurrency).Code.Value)
            Dim rs As DAO.Recordset = _shift.Read("SELECT SUM(Amount) AS Total FROM SOperation WHERE CurrencyCode=@p0 OR CurrencyCode IS NULL OR @p0=''", code)
            ' SUM over no rows returns Null, which gives 0 here.
            turnover = If(rs Is Nothing OrElse rs.EOF OrElse IsDBNull(rs.Fields("Total").Value), 0, CDbl(rs.Fields("Total").Value))
            ' turnover2 always receives the same value as turnover.
            turnover2 = turnover
        End Sub

        ''' <summary>The company's shifts on this desk; with pendingOnly, those not transmitted yet.</summary>
        Public Function LoadCashStates(ByVal companyCode As GBString, ByVal pendingOnly As Boolean) As GCollectionGSCashState
            Dim result As New GCollectionGSCashState
            ' For company C1 the folder is GPath\DB\C1, and subfolders are searched as well.
            Dim folder As String = New GBGlobal().GB.GPath & "\DB\" & companyCode.Value
            If Not IO.Directory.Exists(folder) Then Return result
            For Each f As String In IO.Directory.GetFiles(folder, "*.mdb", IO.SearchOption.AllDirectories)
                ' Each file is opened and closed in turn; the GSCashState objects read from it
                ' outlive the connection.
                Using db As New GMDBDAO
                    Dim shift As GSCashState = ReadShift(f, db)
                    ' Files that cannot be read are skipped without an error; with pendingOnly, a
                    ' status of &H6 (transmitted) is dropped while &H2 is kept.
                    If shift IsNot Nothing AndAlso Not (pendingOnly AndAlso (shift.Status And GDeclaration.ECashStateStatus.SCSTransmitted) <> 0) Then result.Add(shift)
                End Using
            Next
            Return result
        End Function

        ''' <summary>Stops (closes) the connected shift.</summary>
        Public Function StopCashDesk(ByVal creationDate As GBDate, ByVal flag As Boolean) As Boolean
            ' The Open bit is cleared and Closed is set, and other bits are kept; for example &H5
            ' becomes &H6.
            SCashState.Status = (SCashState.Status And Not GDeclaration.ECashStateStatus.SCSOpen) Or GDeclaration.ECashStateStatus.SCSClosed
            ' The in-memory status changes before the write, and ClosingDate is set from Now
            ' rather than from creationDate.
            Return _shift.Execute("UPDATE SCashState SET Status=@p0, ClosingDate=@p1 WHERE InternalRef=@p2", CInt(SCashState.Status), Now, SCashState.InternalRef.Value)
        End Function

        ''' <summary>Fills sope with the sale operation of the transaction in the connected shift.</summary>
        Public Function FindSOperationTransaction(ByVal transactionCode As Integer, ByVal sope As GSOperation) As Boolean
            ' Only the first matching row is used.
            Dim rs As DAO.Recordset = _shift.Read("SELECT * FROM SOperation WHERE TransactionCode=@p0", transactionCode)
            If rs Is Nothing OrElse rs.EOF Then Return False
            sope.TransactionCode = transactionCode
            sope.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            sope.ContractCustomerCode.SQLToVB(rs.Fields("ContractCustomerCode").Value)
            ' CDbl on a Null amount raises InvalidCastException.
            sope.Amount.Value = CDbl(rs.Fields("Amount").Value)
            Return True
        End Function
    End Class

    ''' <summary>One shift: the SCashState row of its database file.</summary>
    Public Class GSCashState
        Public Property CompanyCode As New GBString
        Public Property InternalRef As New GBString
        Public Property UserCode As New GBString
        Public Property CashDeskCode As New GBString
        Public Property CashDeskModelCode As New GBString
        Public Property PositionNumber As Integer
        Public Property NumFirstTicket As Integer
        Public Property NumLastTicket As Integer
        Public Property AccountingDate As New GBDate
        Public Property CreationDate As New GBDate
        Public Property Status As GDeclaration.ECashStateStatus
        Public Property Signature As String = ""
        ''' <summary>
        ''' ReadShift is the only code that sets this.
        ''' </summary>
        Friend Property FileName As String = ""

        ''' <summary>Writes the status and signature back to the connected shift file.</summary>
        Public Function Update(ByVal commit As Boolean, ByVal flag As Boolean) As Boolean
            ' The write goes to the connected shift file, so this GSCashState must belong to that
            ' file for the WHERE clause to find its row.
            Return New GSLGlobal().GSL.Shift.Execute("UPDATE SCashState SET Status=@p0, Signature=@p1 WHERE InternalRef=@p2", CInt(Status), Signature, InternalRef.Value)
        End Function

        Public Function GetFileName() As String
            Return FileName
        End Function

        ''' <summary>Fills sope with the first payment of the transaction in the connected shift.</summary>
        Public Function FindFirstPaymentOperationFromTransaction(ByVal transactionCode As Integer, ByVal sope As GSOperation) As Boolean
            ' Ordering by PaymentCode makes the lowest payment code the first payment; its code is
            ' kept in sope for FindAllSPaymentMoreInfos.
            Dim rs As DAO.Recordset = New GSLGlobal().GSL.Shift.Read("SELECT * FROM SPayment WHERE TransactionCode=@p0 ORDER BY PaymentCode", transactionCode)
            If rs Is Nothing OrElse rs.EOF Then Return False
            sope.TransactionCode = transactionCode
            sope.PaymentCode = CInt(rs.Fields("PaymentCode").Value)
            sope.Amount.Value = CDbl(rs.Fields("Amount").Value)
            Return True
        End Function
    End Class

    Public Class GCollectionGSCashState
        Inherits List(Of GSCashState)
    End Class

    Public Class GSOperation
        Public Property TransactionCode As Integer
        Public Property CompanyCode As New GBString
        Public Property ContractCustomerCode As New GBString
        Public Property Amount As New GBDouble

        ''' <summary>
        ''' Only FindFirstPaymentOperationFromTransaction sets this; otherwise it stays 0, and
        ''' FindAllSPaymentMoreInfos then matches payment code 0.
        ''' </summary>
        Friend Property PaymentCode As Integer

        ''' <summary>Adds the payment's more-infos of that code (such as "ICARD", the card that paid) to list.</summary>
        Public Sub FindAllSPaymentMoreInfos(ByVal list As List(Of GSPaymentMoreInfo), ByVal code As GBString)
            ' The query uses the connected shift and this operation's transaction and payment
            ' codes.
            Dim rs As DAO.Recordset = New GSLGlobal().GSL.Shift.Read("SELECT Info FROM SPaymentMoreInfo WHERE TransactionCode=@p0 AND PaymentCode=@p1 AND Code=@p2", TransactionCode, PaymentCode, code.Value)
            ' A failed query adds nothing, and list is appended to, never cleared.
            Do While rs IsNot Nothing AndAlso Not rs.EOF
                Dim info As New GSPaymentMoreInfo
                info.Info.SQLToVB(rs.Fields("Info").Value)
                list.Add(info)
                rs.MoveNext()
            Loop
        End Sub
    End Class

    Public Class GSPaymentMoreInfo
        Public Property Info As New GBString
    End Class

End Namespace
