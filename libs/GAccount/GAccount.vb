Imports GBasic

Namespace GAccount

    Public Class GAGlobal
        ''' <summary>
        ''' Shared, so every new GAGlobal hands out the same GGAccount, created on the first read of
        ''' GA.
        ''' </summary>
        Private Shared _ga As GGAccount

        Public ReadOnly Property GA As GGAccount
            Get
                If _ga Is Nothing Then _ga = New GGAccount
                Return _ga
            End Get
        End Property
    End Class

    ''' <summary>The accounting library: the company's accounting database (CashState, ValidationJournal).</summary>
    Public Class GGAccount
        Implements IDatabaseConfigurator

        ''' <summary>The company whose data the library works on.</summary>
        Public Property CompanyCode As String = ""

        Public Sub Init(ByVal companyCode As String)
            ' Only stores the code; no database is opened here.
            Me.CompanyCode = companyCode
        End Sub

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            ' The file is the season's GAccount database, whatever company code is passed.
            Return GDsn.OfAccessFile(GMDBDAO.SeasonFile("GAccount"))
        End Function

        Private _db As GMDBDAO

        ''' <summary>The accounting database of the active season, opened when first used.</summary>
        Public ReadOnly Property Database As GMDBDAO
            Get
                ' The connection is created when missing or when its Base is Nothing, so it is
                ' tried again on the next use; the result of Init isn't checked here.
                If _db Is Nothing OrElse _db.Base Is Nothing Then
                    _db = New GMDBDAO
                    _db.Init(New GBGlobal().GB.GPath & "\DB\GAccount.mdb", False)
                End If
                Return _db
            End Get
        End Property

        Public Sub Disconnect()
            If _db IsNot Nothing Then _db.Dispose()
        End Sub

        Public Function ExecuteQueryWithResult(ByVal sql As String, ByRef rs As GMDBResultSet, ByRef rowCount As Integer) As Boolean
            ' Without an open database, False is returned and no query runs.
            Return Database.Base IsNot Nothing AndAlso Database.ExecuteQueryWithResult(sql, rs, rowCount)
        End Function
    End Class

End Namespace
