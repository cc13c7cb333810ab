Imports GBasic

Namespace GStock

    ''' <summary>
    ''' EFAll = 0 is what ResetAllFlows takes to mean every kind of flow, so no real flow kind can
    ''' use 0.
    ''' </summary>
    Public Class GDeclaration
        Public Enum EFlowType
            EFAll = 0
            EFSale = 1
            EFDelivery = 2
        End Enum
    End Class

    ''' <summary>The stock database of the season (GStock.mdb): stock, its flows and the contingents.</summary>
    Public Class GGStock
        Implements IDatabaseConfigurator

        Public Function GetDSN(ByVal companyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            Return GDsn.OfAccessFile(GMDBDAO.SeasonFile("GStock"))
        End Function

        Public Shared Function GetDatabaseConfigurator() As IDatabaseConfigurator
            Return New GGStock
        End Function

        ''' <summary>
        ''' Opens the season's GStock file through a GMDBDAO that is disposed as soon as Init
        ''' returns, whatever the result.
        ''' </summary>
        Public Shared Function Init() As Boolean
            Using db As New GMDBDAO
                Return db.Init(GMDBDAO.SeasonFile("GStock"), False)
            End Using
        End Function

        ''' <summary>
        ''' AndAlso stops at the first step that returns False. Flows go first, then contingents,
        ''' then stock, so a failed flow delete leaves the contingents and the stock untouched.
        ''' </summary>
        Public Shared Function ResetAllData(ByVal companyCode As String, ByVal commit As Boolean) As Boolean
            Return ResetAllFlows(companyCode, GDeclaration.EFlowType.EFAll, commit) AndAlso
                GMDBDAO.ExecuteIn("GStock", "DELETE FROM Contingent WHERE CompanyCode=@p0", companyCode) AndAlso
                GMDBDAO.ExecuteIn("GStock", "DELETE FROM Stock WHERE CompanyCode=@p0", companyCode)
        End Function

        ''' <summary>Deletes the stock movements of that type (all of them for EFAll).</summary>
        Public Shared Function ResetAllFlows(ByVal companyCode As String, ByVal type As GDeclaration.EFlowType, ByVal commit As Boolean) As Boolean
            ' The @p1=0 test lets one statement serve both cases. EFAll (0) deletes every flow of
            ' the company, while EFSale passes 1 and deletes only the rows whose FlowType is 1.
            Return GMDBDAO.ExecuteIn("GStock", "DELETE FROM StockFlow WHERE CompanyCode=@p0 AND (@p1=0 OR FlowType=@p1)", companyCode, CInt(type))
        End Function

        ''' <summary>Sets the used part of every contingent back to zero.</summary>
        Public Shared Function ResetAllContingent(ByVal companyCode As GBString, ByVal commit As Boolean) As Boolean
            Return GMDBDAO.ExecuteIn("GStock", "UPDATE Contingent SET Used=0 WHERE CompanyCode=@p0", companyCode.Value)
        End Function
    End Class

End Namespace
