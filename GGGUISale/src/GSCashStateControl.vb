' Keeps a SCashStateControl database row in step with the live cash state held in
' MyGSale.SCashState. AddNew and Update first copy every field from that live state, with the
' turnover recalculated, then build and run SQL, inside their own transaction when GCommit is
' True. After each write, supervFilesManager writes a text file named after the shift's
' InternalRef. VerifySCashStateFromSCashStateControl compares a loaded control row against the
' live state and reports only the first mismatch through MyGSale.Error. The shared finders read
' rows into instances through InitSCashStateControl, work out the next ticket number, look up the
' one open shift, or count open shifts.
Option Strict Off
Option Explicit On

Imports GData.GDeclaration
Imports GSale.GDeclaration
Imports GBasic.GDeclaration

Public Class GSCashStateControl

    ''' <summary>
    ''' Passed as the domain in every Error.Init call in this class, together with an ErrorCodeEnum
    ''' value.
    ''' </summary>
    Private Const _cDomainCode As Integer = 0

    Private mvarCompanyCode As New GBasic.GBString
    Private mvarInternalRef As New GBasic.GBString
    Private mvarUserCode As New GBasic.GBString
    Private mvarCashDeskCode As New GBasic.GBString
    Private mvarCashDeskModelCode As New GBasic.GBString
    Private mvarPositionNumber As Integer
    Private mvarAccountingDate As New GBasic.GBDate
    Private mvarCreationDate As New GBasic.GBDate
    Private mvarNumFirstTicket As Integer
    Private mvarNumLastTicket As Integer
    ''' <summary>
    ''' Compared both by equality and through bit masks (SCSOpen, SCSPictureMade), so it can hold
    ''' combined flag values.
    ''' </summary>
    Private mvarStatus As ECashStateStatus
    ''' <summary>
    ''' Filled from MyGSale.CalculateTurnOver each time the live state is copied, not by summing
    ''' tickets here.
    ''' </summary>
    Private mvarTurnOver As New GBasic.GBDouble

    Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCompanyCode = Value
        End Set
    End Property

    Public Property InternalRef() As GBasic.GBString
        Get
            InternalRef = mvarInternalRef
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarInternalRef = Value
        End Set
    End Property

    Public Property UserCode() As GBasic.GBString
        Get
            UserCode = mvarUserCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarUserCode = Value
        End Set
    End Property

    Public Property CashDeskCode() As GBasic.GBString
        Get
            CashDeskCode = mvarCashDeskCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCashDeskCode = Value
        End Set
    End Property

    Public Property CashDeskModelCode() As GBasic.GBString
        Get
            CashDeskModelCode = mvarCashDeskModelCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCashDeskModelCode = Value
        End Set
    End Property

    Public Property PositionNumber() As Integer
        Get
            PositionNumber = mvarPositionNumber
        End Get
        Set(ByVal Value As Integer)
            mvarPositionNumber = Value
        End Set
    End Property

    Public Property AccountingDate() As GBasic.GBDate
        Get
            AccountingDate = mvarAccountingDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarAccountingDate = Value
        End Set
    End Property

    Public Property CreationDate() As GBasic.GBDate
        Get
            CreationDate = mvarCreationDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarCreationDate = Value
        End Set
    End Property

    Public Property NumFirstTicket() As Integer
        Get
            NumFirstTicket = mvarNumFirstTicket
        End Get
        Set(ByVal Value As Integer)
            mvarNumFirstTicket = Value
        End Set
    End Property

    Public Property NumLastTicket() As Integer
        Get
            NumLastTicket = mvarNumLastTicket
        End Get
        Set(ByVal Value As Integer)
            mvarNumLastTicket = Value
        End Set
    End Property

    Public Property Status() As ECashStateStatus
        Get
            Status = mvarStatus
        End Get
        Set(ByVal Value As ECashStateStatus)
            mvarStatus = Value
        End Set
    End Property

    Public Property TurnOver() As GBasic.GBDouble
        Get
            TurnOver = mvarTurnOver
        End Get
        Set(ByVal Value As GBasic.GBDouble)
            mvarTurnOver = Value
        End Set
    End Property

    ''' <summary>
    ''' Members have no explicit values, so the codes passed to Error.Init run from 0
    ''' (InternalRefDiffer) to 5 (NumerousCurrentShift); inserting a member renumbers every member
    ''' after it.
    ''' </summary>
    Private Enum ErrorCodeEnum
        InternalRefDiffer
        NumFirstTicketDiffer
        NumLastTicketDiffer
        StatusDiffer
        TurnoverDiffer
        NumerousCurrentShift
    End Enum

    ''' <summary>
    ''' Runs the checks in a fixed order (reference, first ticket, last ticket, status, turnover)
    ''' and stops at the first difference, which is the only one reported; the error detail is
    ''' CompanyCode and InternalRef joined by a space. It returns True only when every check passes.
    ''' </summary>
    Public Function VerifySCashStateFromSCashStateControl() As Boolean

        Dim turnOverSCashState As Double

        ' Starts as False so that every error branch leaves it False.
        VerifySCashStateFromSCashStateControl = False

        If MyGSale.SCashState.InternalRef.Value <> InternalRef.Value Then
            MyGSale.Error.Init(MMessage, _cDomainCode, ErrorCodeEnum.InternalRefDiffer, EErrorLevel.ELError, _
                "GSCashStateControl", _
                "ControlSCashStateToSCashStateControl", _
                CompanyCode.Value & " " & InternalRef.Value, "", 0, "")
        ElseIf MyGSale.SCashState.NumFirstTicket <> NumFirstTicket Then
            MyGSale.Error.Init(MMessage, _cDomainCode, ErrorCodeEnum.NumFirstTicketDiffer, EErrorLevel.ELError, _
                "GSCashStateControl", _
                "ControlSCashStateToSCashStateControl", _
                CompanyCode.Value & " " & InternalRef.Value, "", 0, "")
        ElseIf MyGSale.SCashState.NumLastTicket <> NumLastTicket Then
            MyGSale.Error.Init(MMessage, _cDomainCode, ErrorCodeEnum.NumLastTicketDiffer, EErrorLevel.ELError, _
                "GSCashStateControl", _
                "ControlSCashStateToSCashStateControl", _
                CompanyCode.Value & " " & InternalRef.Value, "", 0, "")
        ElseIf ((MyGSale.SCashState.Status = ECashStateStatus.SCSClosed) _
                    AndAlso (MyGSale.SCashState.Status <> Status)) _
            OrElse ((MyGSale.SCashState.Status = ECashStateStatus.SCSOpen) _
                    AndAlso (MyGSale.SCashState.Status <> Status)) _
            OrElse ((MyGSale.SCashState.Status And ECashStateStatus.SCSPictureMade) = ECashStateStatus.SCSPictureMade _
                    AndAlso (Status And ECashStateStatus.SCSPictureMade) = 0) Then
            ' Reached when the live status is exactly Closed or exactly Open and the control
            ' status differs, or when the live status has the SCSPictureMade bit and the control
            ' status lacks it. Any other live status passes this check.
            MyGSale.Error.Init(MMessage, _cDomainCode, ErrorCodeEnum.StatusDiffer, EErrorLevel.ELError, _
                "GSCashStateControl", _
                "ControlSCashStateToSCashStateControl", _
                CompanyCode.Value & " " & InternalRef.Value, "", 0, "")
        Else
            ' The turnover is recalculated from the live state in the main currency, and the same
            ' local receives both output arguments before it is compared.
            Call MyGSale.CalculateTurnOver(MyGData.MainCurrency, Nothing, turnOverSCashState, turnOverSCashState, False)
            ' Uses MyGBasic.IsDoubleNE instead of <> to decide whether the two turnovers differ.
            If MyGBasic.IsDoubleNE(turnOverSCashState, TurnOver.Value) Then
                MyGSale.Error.Init(MMessage, _cDomainCode, ErrorCodeEnum.TurnoverDiffer, EErrorLevel.ELError, _
                    "GSCashStateControl", _
                    "ControlSCashStateToSCashStateControl", _
                    CompanyCode.Value & " " & InternalRef.Value, "", 0, "")
            Else
                VerifySCashStateFromSCashStateControl = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Inserts one row. Because the live state is copied in first, any values the caller set on
    ''' this instance beforehand are overwritten. With GCommit False the insert runs inside whatever
    ''' transaction the caller holds. The supervision file is written whether or not the insert
    ''' succeeded.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean

        Dim statement As String

        AddNew = True

        'Copy Data
        CopySCashStateToSCashStateControl()

        statement = "Insert Into SCashStateControl " & _
                "(CompanyCode,InternalRef,UserCode,CashDeskCode," & _
                "CashDeskModelCode,CreationDate,PositionNumber,AccountingDate,NumFirstTicket," & _
                "NumLastTicket,Status,TurnOver)"
        statement = statement & " Values (" & CompanyCode.VBtoSQL
        statement = statement & "," & InternalRef.VBtoSQL
        statement = statement & "," & UserCode.VBtoSQL
        statement = statement & "," & CashDeskCode.VBtoSQL
        statement = statement & "," & CashDeskModelCode.VBtoSQL
        statement = statement & "," & CreationDate.DateTimeVBtoSQL(MDB.BaseType)
        ' Integer and enum values are joined in as plain numbers; Status writes the numeric value
        ' of the enum.
        statement = statement & "," & PositionNumber
        statement = statement & "," & AccountingDate.DateVBtoSQL(MDB.BaseType)
        statement = statement & "," & NumFirstTicket
        statement = statement & "," & NumLastTicket
        statement = statement & "," & Status
        statement = statement & "," & TurnOver.VBtoSQL
        statement = statement & ")"

        ' If BeginTransaction fails, AddNew becomes False, the insert is skipped, and
        ' EndTransaction is still called with False.
        If GCommit Then AddNew = MDB.BeginTransaction()

        If AddNew Then AddNew = MDB.ExecuteQuery(statement)

        ' EndTransaction gets the outcome, so the transaction ends according to whether the insert
        ' ran.
        If GCommit Then Call MDB.EndTransaction(AddNew)

        'Supervision
        Call supervFilesManager()

    End Function

    ''' <summary>
    ''' Rewrites the row identified by CompanyCode and InternalRef using the freshly copied live
    ''' state. CreationDate is never changed after the insert. Transaction and supervision handling
    ''' are the same as in AddNew.
    ''' </summary>
    Public Function Update(ByVal GCommit As Boolean) As Boolean

        Dim statement As String

        Update = True

        'Copy Data
        CopySCashStateToSCashStateControl()

        statement = "UPDATE SCashStateControl SET UserCode=" & UserCode.VBtoSQL
        statement = statement & ", CashDeskCode=" & CashDeskCode.VBtoSQL
        statement = statement & ", CashDeskModelCode=" & CashDeskModelCode.VBtoSQL
        statement = statement & ", PositionNumber=" & PositionNumber
        statement = statement & ", AccountingDate=" & AccountingDate.DateVBtoSQL(MDB.BaseType)
        statement = statement & ", NumFirstTicket=" & NumFirstTicket
        statement = statement & ", NumLastTicket=" & NumLastTicket
        statement = statement & ", Status=" & Status
        statement = statement & ", TurnOver=" & TurnOver.VBtoSQL
        ' VBtoSQLEgal supplies the comparison operator along with the value, which is why no "="
        ' is written here.
        statement = statement & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        statement = statement & " AND InternalRef" & InternalRef.VBtoSQLEgal

        If GCommit Then Update = MDB.BeginTransaction()

        If Update Then Update = MDB.ExecuteQuery(statement)

        If GCommit Then Call MDB.EndTransaction(Update)

        'Supervision
        Call supervFilesManager()

    End Function

    ''' <summary>
    ''' Unlike AddNew and Update, this does not copy the live state. The caller must already have
    ''' set Status, CompanyCode and InternalRef on this instance, for example after loading it with
    ''' FindSCashStateControlFromInternalRef.
    ''' </summary>
    Public Function UpdateStatus(ByVal GCommit As Boolean) As Boolean

        Dim statement As String

        UpdateStatus = True

        statement = "UPDATE SCashStateControl SET Status=" & Status
        statement = statement & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        statement = statement & " AND InternalRef" & InternalRef.VBtoSQLEgal

        If GCommit Then UpdateStatus = MDB.BeginTransaction()

        If UpdateStatus Then UpdateStatus = MDB.ExecuteQuery(statement)

        If GCommit Then Call MDB.EndTransaction(UpdateStatus)

        'Supervision
        Call supervFilesManager()

    End Function

    ''' <summary>
    ''' Refreshes every field from MyGSale.SCashState. The turnover is recalculated rather than
    ''' copied, so it reflects the live tickets at the moment of the call.
    ''' </summary>
    Private Sub CopySCashStateToSCashStateControl()

        Dim turnOverSCashState As Double

        CompanyCode.Value = MyGSale.SCashState.CompanyCode.Value
        InternalRef.Value = MyGSale.SCashState.InternalRef.Value
        UserCode.Value = MyGSale.SCashState.UserCode.Value
        CashDeskCode.Value = MyGSale.SCashState.CashDeskCode.Value
        CashDeskModelCode.Value = MyGSale.SCashState.CashDeskModelCode.Value
        PositionNumber = MyGSale.SCashState.PositionNumber
        AccountingDate.Value = MyGSale.SCashState.AccountingDate.Value
        CreationDate.Value = MyGSale.SCashState.CreationDate.Value
        NumFirstTicket = MyGSale.SCashState.NumFirstTicket
        NumLastTicket = MyGSale.SCashState.NumLastTicket
        Status = MyGSale.SCashState.Status
        Call MyGSale.CalculateTurnOver(MyGData.MainCurrency, Nothing, turnOverSCashState, turnOverSCashState, False)
        TurnOver.Value = turnOverSCashState

    End Sub

    ''' <summary>
    ''' Returns True only when the query succeeds and exactly one row matches. Zero or several rows
    ''' return False without calling Error.Init. The row is loaded into the instance the caller
    ''' passes, which must already exist, because this method never assigns a new object to it.
    ''' </summary>
    Public Shared Function FindSCashStateControlFromInternalRef( _
            ByVal CompanyCode As GBasic.GBString, _
            ByVal InternalRef As GBasic.GBString, _
            ByRef SCashStateControl As GSCashStateControl) As Boolean

        Dim statement As String
        Dim rs As DAO.Recordset = Nothing
        Dim rowCount As Integer

        FindSCashStateControlFromInternalRef = True

        statement = "SELECT CompanyCode,InternalRef,UserCode,CashDeskCode,CashDeskModelCode,"
        statement = statement & "PositionNumber,CreationDate,AccountingDate,NumFirstTicket,NumLastTicket,Status,TurnOver"
        statement = statement & " FROM SCashStateControl "
        statement = statement & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        statement = statement & " AND InternalRef" & InternalRef.VBtoSQLEgal

        FindSCashStateControlFromInternalRef = MDB.ExecuteQueryWithResult(statement, rs, rowCount)

        If FindSCashStateControlFromInternalRef Then
            If rowCount <> 1 Then
                FindSCashStateControlFromInternalRef = False
            Else
                GSCashStateControl.InitSCashStateControl(rs, SCashStateControl)
            End If
        End If

        ' The recordset is closed on every path, including when the row count was wrong.
        If Not rs Is Nothing Then rs.Close()

    End Function

    ''' <summary>
    ''' Works out the next ticket number as the highest NumLastTicket for this company, user, desk
    ''' and model plus one; for example, a maximum of 120 gives 121. When there are no rows, MAX
    ''' returns NULL, so the result is 1 and the method returns False. False therefore means either
    ''' first use or a failed query, and only in the first case is NumFirstTicket set.
    ''' </summary>
    Public Shared Function FindNumFirstTicket( _
            ByVal CompanyCode As GBasic.GBString, _
            ByVal UserCode As GBasic.GBString, _
            ByVal CashDeskModelCode As GBasic.GBString, _
            ByVal CashDeskCode As GBasic.GBString, _
            ByRef NumFirstTicket As Integer) As Boolean

        Dim statement As String
        Dim rs As DAO.Recordset = Nothing
        Dim rowCount As Integer

        FindNumFirstTicket = True

        statement = "SELECT MAX(NumLastTicket) AS MaxNumLastTicket"
        statement = statement & " FROM SCashStateControl "
        statement = statement & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        statement = statement & " AND UserCode" & UserCode.VBtoSQLEgal
        statement = statement & " AND CashDeskCode" & CashDeskCode.VBtoSQLEgal
        statement = statement & " AND CashDeskModelCode" & CashDeskModelCode.VBtoSQLEgal

        FindNumFirstTicket = MDB.ExecuteQueryWithResult(statement, rs, rowCount)

        If FindNumFirstTicket Then
            ' An aggregate query returns exactly one row, so the first row is read without
            ' checking rowCount.
            If IsDBNull(rs.Fields("MaxNumLastTicket").Value) Then
                NumFirstTicket = 1
                FindNumFirstTicket = False
            Else
                NumFirstTicket = CInt(rs.Fields("MaxNumLastTicket").Value) + 1
            End If
        End If

        If Not rs Is Nothing Then rs.Close()

    End Function

    ''' <summary>
    ''' Clears the output first, so a True result with Nothing means there is no open shift. Exactly
    ''' one match creates and fills a new instance. More than one match returns False and records
    ''' NumerousCurrentShift. The status test is an exact equality with SCSOpen, so rows that carry
    ''' other flags alongside Open are not found here, unlike the bit-mask test in
    ''' FindPendingShifts.
    ''' </summary>
    Public Shared Function FindCurrentSCashStateControl(ByVal CompanyCode As GBasic.GBString, _
                                 ByVal UserCode As GBasic.GBString, _
                                 ByVal CashDeskCode As GBasic.GBString, _
                                 ByVal CashDeskModelCode As GBasic.GBString, _
                                 ByRef sCashStateControl As GSCashStateControl) As Boolean

        Dim statement As String
        Dim rs As DAO.Recordset = Nothing
        Dim rowCount As Integer

        FindCurrentSCashStateControl = True

        sCashStateControl = Nothing

        statement = "SELECT CompanyCode,InternalRef,UserCode,CashDeskCode,CashDeskModelCode,PositionNumber,"
        statement = statement & "CreationDate,AccountingDate,NumFirstTicket,NumLastTicket,Status,TurnOver"
        statement = statement & " FROM SCashStateControl "
        statement = statement & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        statement = statement & " AND UserCode" & UserCode.VBtoSQLEgal
        statement = statement & " AND CashDeskCode" & CashDeskCode.VBtoSQLEgal
        statement = statement & " AND CashDeskModelCode" & CashDeskModelCode.VBtoSQLEgal
        ' The enum is converted to its integer text so that the SQL compares against a number.
        statement = statement & " AND Status=" & CInt(ECashStateStatus.SCSOpen).ToString

        FindCurrentSCashStateControl = MDB.ExecuteQueryWithResult(statement, rs, rowCount)

        If (FindCurrentSCashStateControl) Then
            If Not rs Is Nothing Then
                If rowCount > 1 Then
                    FindCurrentSCashStateControl = False
                    MyGSale.Error.Init(MMessage, _cDomainCode, ErrorCodeEnum.NumerousCurrentShift, EErrorLevel.ELError, _
                        "GSCashStateControl", _
                        "FindCurrentSCashStateControl", _
                        CompanyCode.Value & " " & UserCode.Value & " " & CashDeskCode.Value & " " & CashDeskModelCode.Value, "", 0, "")
                ElseIf rowCount = 1 Then
                    sCashStateControl = New GSCashStateControl
                    InitSCashStateControl(rs, sCashStateControl)
                End If
            End If
        End If

        If Not rs Is Nothing Then rs.Close()

    End Function

    ''' <summary>
    ''' Reads the current row of the recordset. String columns go through SQLToVB, while the other
    ''' columns are assigned straight from the field values.
    ''' </summary>
    Private Shared Sub InitSCashStateControl(ByVal MyResult As DAO.Recordset, _
                ByVal SCashStateControl As GSCashStateControl)

        SCashStateControl.CompanyCode.SQLToVB(MyResult.Fields.Item("CompanyCode").Value)
        SCashStateControl.InternalRef.SQLToVB(MyResult.Fields.Item("InternalRef").Value)
        SCashStateControl.UserCode.SQLToVB(MyResult.Fields.Item("UserCode").Value)
        SCashStateControl.CashDeskCode.SQLToVB(MyResult.Fields.Item("CashDeskCode").Value)
        SCashStateControl.CashDeskModelCode.SQLToVB(MyResult.Fields.Item("CashDeskModelCode").Value)
        SCashStateControl.PositionNumber = MyResult.Fields.Item("PositionNumber").Value
        SCashStateControl.AccountingDate.Value = MyResult.Fields.Item("AccountingDate").Value
        SCashStateControl.CreationDate.Value = MyResult.Fields.Item("CreationDate").Value
        SCashStateControl.NumFirstTicket = MyResult.Fields.Item("NumFirstTicket").Value
        SCashStateControl.NumLastTicket = MyResult.Fields.Item("NumLastTicket").Value
        SCashStateControl.Status = MyResult.Fields.Item("Status").Value
        SCashStateControl.TurnOver.Value = MyResult.Fields.Item("TurnOver").Value

    End Sub

    ''' <summary>
    ''' Writes a config-style file at &lt;GPath&gt;\Supervision\&lt;InternalRef&gt;.txt, with shift
    ''' details in the General section and CashDeskCode as both Sender and Receiver in the Trans
    ''' section. If MakePath fails, nothing is written.
    ''' </summary>
    Private Sub supervFilesManager()

        Dim configFile As New GBasic.GConfig
        Dim supervDir As String
        Dim supervInternalRefFile As String

        supervDir = MyGBasic.GPath + "\Supervision\"
        If MyGBasic.MakePath(supervDir, True) Then

            ' One file per shift, keyed by InternalRef, so each save of the same shift writes the
            ' same file again.
            supervInternalRefFile = InternalRef.Value + ".txt"

            ' Ouverture 
            Call configFile.Init(supervDir + "\" + supervInternalRefFile)

            '*****************************
            ' Ecriture 
            '*****************************
            If configFile.WriteString("General", "User", UserCode.Value) _
                    And configFile.WriteString("General", "CashDesk", CashDeskCode.Value) _
                    And configFile.WriteString("General", "CashDeskModel", CashDeskModelCode.Value) _
                    And configFile.WriteString("General", "PositionNumber", PositionNumber) _
                    And configFile.WriteDate("General", "CreationDate", CreationDate.Value) _
                    And configFile.WriteDate("General", "AccountingDate", AccountingDate.Value) _
                    And configFile.WriteString("General", "Status", Status) _
                    And configFile.WriteDouble("General", "Turnover", TurnOver.Value) _
                    And configFile.WriteString("Trans", "Sender", CashDeskCode.Value) Then
            End If
            ' The If above has an empty body. Because VB's And evaluates every operand, all nine
            ' writes run even if one fails, and Receiver is then written unconditionally.
            Call configFile.WriteString("Trans", "Receiver", CashDeskCode.Value)

        End If

    End Sub

    ''' <summary>
    ''' Counts rows across the whole table, with no company, user or desk filter, whose Status has
    ''' the SCSOpen bits set. When skipZeroTurnover is True, rows whose turnover IsDoubleEQ treats
    ''' as 0 are left out. A failed query returns 0, the same result as having no pending shifts.
    ''' </summary>
    Public Shared Function FindPendingShifts(ByVal skipZeroTurnover As Boolean) As Integer

        Dim rs As DAO.Recordset = Nothing
        Dim shiftStatus As Integer
        Dim statement As String
        Dim shiftTurnOver As Double
        Dim rowCount As Integer
        Dim pendingCount As Integer

        statement = "SELECT Status,TurnOver FROM SCashStateControl"

        pendingCount = 0
        If Not MDB.ExecuteQueryWithResult(statement, rs, rowCount) Then
            FindPendingShifts = 0
            Exit Function
        End If

        While rs.EOF = False
            shiftStatus = CInt(rs.Fields("Status").Value)
            shiftTurnOver = CDbl(rs.Fields("TurnOver").Value)
            ' Example: two open rows with turnovers 0 and 15.5 count as 1 when skipZeroTurnover is
            ' True and as 2 when it is False.
            If (shiftStatus And ECashStateStatus.SCSOpen) = ECashStateStatus.SCSOpen And (Not (skipZeroTurnover And MyGBasic.IsDoubleEQ(shiftTurnOver, 0))) Then
                pendingCount = pendingCount + 1
            End If
            rs.MoveNext()
        End While
        rs.Close()

        FindPendingShifts = pendingCount

    End Function

    ''' <summary>
    ''' The field initializers give each new instance its own empty string, date and double
    ''' wrappers.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub

End Class
