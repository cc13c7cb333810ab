Imports GBasic

Namespace GData

    ''' <summary>An inventory product (ticket).</summary>
    Public Class GTicket
        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Label As New GBString
        Public Property ProductType_Code As New GBString
        Public Property ProductType_CompanyCode As New GBString
        Public Property CustomerType_Code As New GBString
        Public Property CustomerType_CompanyCode As New GBString
        Public Property Unit_Code As New GBString
        Public Property Unit_CompanyCode As New GBString
        Public Property Support_Code As New GBString
        Public Property Support_CompanyCode As New GBString
        Public Property Tax_CompanyCode As New GBString
        Public Property TaxCode As New GBString
        Public Property Printable As New GBBoolean
        Public Property TomorrowSaleAllowed As New GBBoolean
        Public Property B2CRequired As New GBBoolean
        Public Property Valid As New GBBoolean
        Public Property MinUnit As Short
        Public Property MaxUnit As Short
        Public Property SortOrder As Long
        Public Property PriceMode As GDeclaration.ETicketPriceMode
        Public Property SaleValidityRule As GDeclaration.ESaleValidityRule

        Public Function CalculateStopValidityDateInPG(ByVal pg As GPriceGroup, ByVal start As GBDate, ByVal usage As Short, ByVal [stop] As GBDate) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindPrintingFormatInPG(ByVal pg As GPriceGroup, ByVal companyCode As GBString, ByVal supportCode As GBString, ByVal printerTypeCode As Object, ByVal type As GDeclaration.EPFType, ByVal pf As GPrintingFormat) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindAllLinkTicketsInPG(ByVal pg As GPriceGroup) As GLinkTicket()
            Throw New NotImplementedException()
        End Function

        Public Function FindFirstLinkTicketInPG(ByVal pg As GPriceGroup, ByVal link As GTicket, ByRef type As GDeclaration.ELinkTicketType, ByVal printedOnMain As GBBoolean, ByVal freeLink As GBBoolean, ByVal useUsage As GBBoolean, ByRef linkQty As Short, ByVal cmi As GBBoolean, ByVal hasCaution As GBBoolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindNextLinkTicketInPG(ByVal link As GTicket, ByRef type As GDeclaration.ELinkTicketType, ByVal printedOnMain As GBBoolean, ByVal freeLink As GBBoolean, ByVal useUsage As GBBoolean, ByRef linkQty As Short, ByVal cmi As GBBoolean, ByVal hasCaution As GBBoolean) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindFirstLinkMoreInfoInPG(ByVal pg As GPriceGroup, ByVal mi As GMoreInfo, ByVal visible As GBBoolean, ByVal mandatory As GBBoolean, ByVal lastAct As GBDate, ByVal lastTerm As GBDate, Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal active As GBBoolean = Nothing) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function FindNextLinkMoreInfoInPG(ByVal mi As GMoreInfo, ByVal visible As GBBoolean, ByVal mandatory As GBBoolean, ByVal lastAct As GBDate, ByVal lastTerm As GBDate, Optional ByVal p6 As Object = Nothing, Optional ByVal p7 As Object = Nothing, Optional ByVal active As GBBoolean = Nothing) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function ValidateSale(ByVal d As GBDate) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GPriceGroup
        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Label As New GBString
        Public Property ExternalRef As New GBString

        Public Function FindPriceWithDate(ByVal t As GTicket, ByVal usage As Short, ByVal currencyCode As GBString, ByVal start As GBDate, ByVal price As GBDouble, ByVal flag As Boolean) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GLabelView
        Public Property Label As String = ""
    End Class

    Public Class GCustomerType
        Public Property AgeMin As Integer
        Public Property AgeMax As Integer
        Public Property SortOrder As Long

        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GProductType
        Public Property SortOrder As Long

        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GValidity
        Public Property SortOrder As Long

        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal usage As Short, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GUnit
        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GSupport
        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Ticket_Code As New GBString
        Public Property MediaKind As GDevice.GDeclaration.MediaKindEnum?

        ''' <summary>The company's supports, as code and company pairs.</summary>
        Public Shared Function MakeItemList(ByVal company As GCompany, ByVal flag As Boolean) As GItemList
            Dim list As New GItemList
            Dim rs As DAO.Recordset = New GDGlobal().GD.Database.Read("SELECT Code FROM Support WHERE CompanyCode=@p0 ORDER BY Code", company.Code.Value)
            Do While rs IsNot Nothing AndAlso Not rs.EOF
                list.Add(New GItem With {.Code = CStr(rs.Fields("Code").Value), .Suffix = company.Code.Value})
                rs.MoveNext()
            Loop
            Return list
        End Function
    End Class

    Public Class GPrintSupport
        Public Property Support As GSupport
        Public Property Printer As GDevice.GPrinter
        Public Property PrinterSource As GDevice.PrinterSource

        Public Sub New(ByVal s As GSupport, ByVal p As GDevice.GPrinter, ByVal src As GDevice.PrinterSource)
            Support = s
            Printer = p
            PrinterSource = src
        End Sub

        Public Shared Function FindValidPrintSupport(ByVal companyCode As String, ByVal supportCode As String) As GPrintSupport
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GViewSupport
        Public Property Support As GSupport
        Public Property Reader As GDevice.GReader
        Public Property ReaderSource As GDevice.PrinterSource

        Public Sub New(ByVal s As GSupport, ByVal r As GDevice.GReader, ByVal src As GDevice.PrinterSource)
            Support = s
            Reader = r
            ReaderSource = src
        End Sub
    End Class

    Public Class GPrintingFormat
    End Class

    Public Class GLinkTicket
        Public Property Ticket As GTicket
        Public Property PrintedOnMainTicket As Boolean
    End Class

    Public Class GMoreInfo
        Public Property MIType As GDeclaration.EMoreInfoType
        Public Property Code As New GBString
    End Class

    ''' <summary>Cached reads of inventory rows; Nothing when not found.</summary>
    Public Class GDataProxy
        Public Shared Function GetCustomerType(ByVal companyCode As GBString, ByVal code As GBString) As GCustomerType
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetProductType(ByVal companyCode As GBString, ByVal code As GBString) As GProductType
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetValidity(ByVal companyCode As GBString, ByVal code As GBString, ByVal usage As Short) As GValidity
            Throw New NotImplementedException()
        End Function

        Public Shared Function GetCompany(ByVal companyCode As Object) As GCompany
            Dim company As New GCompany
            Return If(New GDGlobal().GD.FindCompany(New GBString(CStr(If(TypeOf companyCode Is GBString, companyCode.Value, companyCode))), company), company, Nothing)
        End Function

        Public Shared Function GetSupport(ByVal key As GCodeAndCompany) As GSupport
            Dim rs As DAO.Recordset = New GDGlobal().GD.Database.Read("SELECT * FROM Support WHERE CompanyCode=@p0 AND Code=@p1", key.CompanyCode, key.Code)
            If rs Is Nothing OrElse rs.EOF Then Return Nothing
            Dim support As New GSupport With {.MediaKind = CType(CInt(rs.Fields("MediaKind").Value), GDevice.GDeclaration.MediaKindEnum)}
            support.Code.SQLToVB(rs.Fields("Code").Value)
            support.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            support.Ticket_Code.SQLToVB(rs.Fields("Ticket_Code").Value)
            Return support
        End Function
    End Class

End Namespace
