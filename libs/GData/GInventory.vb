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
        Public Property SaleStartDate As New GBDate
        Public Property SaleEndDate As New GBDate

        ''' <summary>The ticket of that company and code; Nothing when there is none.</summary>
        Public Shared Function Find(ByVal companyCode As String, ByVal code As String) As GTicket
            Dim rs As DAO.Recordset = TicketRow(companyCode, code)
            If rs Is Nothing Then Return Nothing
            Dim t As New GTicket
            t.Load(rs)
            Return t
        End Function

        Private Shared Function TicketRow(ByVal companyCode As String, ByVal code As String) As DAO.Recordset
            Return GDataProxy.Row("SELECT * FROM Ticket WHERE CompanyCode=@p0 AND Code=@p1", companyCode, code)
        End Function

        ''' <summary>
        ''' Clears the eight code fields before reading them, so an object that is loaded again for
        ''' another row starts from empty strings. FindNextLinkTicketInPG reuses the caller's ticket
        ''' object this way. The Boolean, numeric and enum columns below go through CBool, CShort,
        ''' CLng and CInt, so they must hold non-null values for the load to succeed.
        ''' </summary>
        Private Sub Load(ByVal rs As DAO.Recordset)
            For Each field As GBString In {Code, CompanyCode, Label, ProductType_Code, CustomerType_Code, Unit_Code, Support_Code, TaxCode}
                field.Value = ""
            Next
            Code.SQLToVB(rs.Fields("Code").Value)
            CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            Label.SQLToVB(rs.Fields("Label").Value)
            ProductType_Code.SQLToVB(rs.Fields("ProductType_Code").Value)
            CustomerType_Code.SQLToVB(rs.Fields("CustomerType_Code").Value)
            Unit_Code.SQLToVB(rs.Fields("Unit_Code").Value)
            Support_Code.SQLToVB(rs.Fields("Support_Code").Value)
            TaxCode.SQLToVB(rs.Fields("TaxCode").Value)
            ' These five company codes are not read from the row. Each is copied from the ticket's
            ' own CompanyCode. The referenced product type, customer type, unit, support and tax
            ' are therefore looked up in the ticket's company.
            For Each companyField As GBString In {ProductType_CompanyCode, CustomerType_CompanyCode, Unit_CompanyCode, Support_CompanyCode, Tax_CompanyCode}
                companyField.Value = CompanyCode.Value
            Next
            Printable.Value = CBool(rs.Fields("Printable").Value)
            TomorrowSaleAllowed.Value = CBool(rs.Fields("TomorrowSaleAllowed").Value)
            B2CRequired.Value = CBool(rs.Fields("B2CRequired").Value)
            Valid.Value = CBool(rs.Fields("Valid").Value)
            MinUnit = CShort(rs.Fields("MinUnit").Value)
            MaxUnit = CShort(rs.Fields("MaxUnit").Value)
            SortOrder = CLng(rs.Fields("SortOrder").Value)
            ' Enum columns are stored as integers and cast back to the enum types.
            PriceMode = CType(CInt(rs.Fields("PriceMode").Value), GDeclaration.ETicketPriceMode)
            SaleValidityRule = CType(CInt(rs.Fields("SaleValidityRule").Value), GDeclaration.ESaleValidityRule)
            SaleStartDate.SQLToVB(rs.Fields("SaleStartDate").Value)
            SaleEndDate.SQLToVB(rs.Fields("SaleEndDate").Value)
        End Sub

        ''' <summary>A validity in days: it ends at the last second of the usage's last day.</summary>
        Public Function CalculateStopValidityDateInPG(ByVal pg As GPriceGroup, ByVal start As GBDate, ByVal usage As Short, ByVal [stop] As GBDate) As Boolean
            ' Takes midnight of the start day, adds usage days, then steps back one second.
            ' Example: start on day D at 14:30 with usage 3 gives D+3 at 00:00, minus one second,
            ' which is 23:59:59 on D+2. A usage of 0 gives 23:59:59 on the day before the start.
            ' The result is written into stop, and the function returns True on every call.
            [stop].Value = start.Value.Date.AddDays(usage).AddSeconds(-1)
            Return True
        End Function

        ''' <summary>Fills pf with the ticket's layout for the support and printer type in the price group.</summary>
        Public Function FindPrintingFormatInPG(ByVal pg As GPriceGroup, ByVal companyCode As GBString, ByVal supportCode As GBString, ByVal printerTypeCode As Object, ByVal type As GDeclaration.EPFType, ByVal pf As GPrintingFormat) As Boolean
            ' All six keys must match: company, price group, this ticket, support, printer type
            ' and format type. printerTypeCode must convert with CInt. If several rows match, only
            ' the first row's Layout is used. When nothing matches, pf is left untouched.
            Dim rs As DAO.Recordset = GDataProxy.Row("SELECT Layout FROM PrintingFormat WHERE CompanyCode=@p0 AND PriceGroup_Code=@p1 AND Ticket_Code=@p2 AND Support_Code=@p3 AND PrinterType=@p4 AND Type=@p5", companyCode.Value, pg.Code.Value, Code.Value, supportCode.Value, CInt(printerTypeCode), CInt(type))
            If rs Is Nothing Then Return False
            pf.Layout.SQLToVB(rs.Fields("Layout").Value)
            Return True
        End Function

        ''' <summary>
        ''' Builds a GLinkTicket for each link row, in SortOrder order, looking each linked code up
        ''' in this ticket's company. If a linked code has no ticket row, Find returns Nothing and
        ''' the entry keeps a Nothing Ticket. FindNextLinkTicketInPG skips such rows instead.
        ''' </summary>
        Public Function FindAllLinkTicketsInPG(ByVal pg As GPriceGroup) As GLinkTicket()
            Dim links As New List(Of GLinkTicket)
            For Each r As Dictionary(Of String, Object) In LinkRows(pg)
                links.Add(New GLinkTicket With {.Ticket = Find(CompanyCode.Value, CStr(r("Link_Code"))), .PrintedOnMainTicket = CBool(r("PrintedOnMainTicket"))})
            Next
            Return links.ToArray()
        End Function

        ''' <summary>
        ''' Cursor shared by FindFirstLinkTicketInPG and FindNextLinkTicketInPG. FindFirst fills the
        ''' list and resets the index, so it must be called before FindNext. Until then FindNext
        ''' returns False. Each ticket object keeps its own cursor, and calling FindFirst again
        ''' restarts it.
        ''' </summary>
        Private _links As List(Of Dictionary(Of String, Object))
        Private _linkIndex As Integer

        ''' <summary>The ticket's rows of a price-group table (LinkTicket, MoreInfo), those columns only, in their order.</summary>
        Private Function PriceGroupRows(ByVal table As String, ByVal pg As GPriceGroup, ByVal names() As String) As List(Of Dictionary(Of String, Object))
            ' Copies the requested columns into dictionaries, so callers walk a list instead of
            ' holding the recordset open. The table name is joined into the SQL text, while the
            ' company, price group and ticket codes go as parameters. Both callers pass fixed
            ' table names. When the read gives no recordset or no rows, the list is empty.
            Dim rows As New List(Of Dictionary(Of String, Object))
            Dim rs As DAO.Recordset = New GDGlobal().GD.Database.Read("SELECT * FROM " & table & " WHERE CompanyCode=@p0 AND PriceGroup_Code=@p1 AND Ticket_Code=@p2 ORDER BY SortOrder", CompanyCode.Value, pg.Code.Value, Code.Value)
            Do While rs IsNot Nothing AndAlso Not rs.EOF
                Dim row As New Dictionary(Of String, Object)
                For Each name As String In names
                    ' Values are stored raw, possibly as DBNull, and converted only by the code
                    ' that reads the dictionary.
                    row(name) = rs.Fields(name).Value
                Next
                rows.Add(row)
                rs.MoveNext()
            Loop
            Return rows
        End Function

        ''' <summary>The ticket's link rows in the price group, in their order.</summary>
        Private Function LinkRows(ByVal pg As GPriceGroup) As List(Of Dictionary(Of String, Object))
            ' This column list must include every key that FindNextLinkTicketInPG reads.
            ' FindAllLinkTicketsInPG uses only Link_Code and PrintedOnMainTicket.
            Return PriceGroupRows("LinkTicket", pg, {"Link_Code", "LinkType", "PrintedOnMainTicket", "FreeLink", "UseUsage", "LinkQuantity", "MoreInfo", "HasCaution"})
        End Function

        Public Function FindFirstLinkTicketInPG(ByVal pg As GPriceGroup, ByVal link As GTicket, ByRef type As GDeclaration.ELinkTicketType, ByVal printedOnMain As GBBoolean, ByVal freeLink As GBBoolean, ByVal useUsage As GBBoolean, ByRef linkQty As Short, ByVal cmi As GBBoolean, ByVal hasCaution As GBBoolean) As Boolean
            ' Takes a snapshot of the link rows. Changes to the table are not seen until FindFirst
            ' is called again.
            _links = LinkRows(pg)
            _linkIndex = 0
            Return FindNextLinkTicketInPG(link, type, printedOnMain, freeLink, useUsage, linkQty, cmi, hasCaution)
        End Function

        ''' <summary>Fills link and the flags with the next linked ticket; False after the last one.</summary>
        Public Function FindNextLinkTicketInPG(ByVal link As GTicket, ByRef type As GDeclaration.ELinkTicketType, ByVal printedOnMain As GBBoolean, ByVal freeLink As GBBoolean, ByVal useUsage As GBBoolean, ByRef linkQty As Short, ByVal cmi As GBBoolean, ByVal hasCaution As GBBoolean) As Boolean
            ' The index advances before the ticket lookup, so a link row whose ticket is missing
            ' is passed over for good. The loop goes on to the next row, and False is returned
            ' only when no later row resolves.
            Do While _links IsNot Nothing AndAlso _linkIndex < _links.Count
                Dim row As Dictionary(Of String, Object) = _links(_linkIndex)
                _linkIndex += 1
                Dim rs As DAO.Recordset = TicketRow(CompanyCode.Value, CStr(row("Link_Code")))
                If rs Is Nothing Then Continue Do
                ' Overwrites the caller's ticket object in place. type and linkQty come back
                ' ByRef, and the flags come back through their Value properties.
                link.Load(rs)
                type = CType(CInt(row("LinkType")), GDeclaration.ELinkTicketType)
                printedOnMain.Value = CBool(row("PrintedOnMainTicket"))
                freeLink.Value = CBool(row("FreeLink"))
                useUsage.Value = CBool(row("UseUsage"))
                linkQty = CShort(row("LinkQuantity"))
                cmi.Value = CBool(row("MoreInfo"))
                hasCaution.Value = CBool(row("HasCaution"))
                Return True
            Loop
            Return False
        End Function

        ''' <summary>
        ''' Cursor for the more-info rows, kept apart from the link cursor, so a link walk and a
        ''' more-info walk can run at the same time on one ticket.
        ''' </summary>
        Private _moreInfos As List(Of Dictionary(Of String, Object))
        Private _moreInfoIndex As Integer

        ''' <summary>Fills mi and its flags with the ticket's first more-info in the price group (such as a photo); False when it has none.</summary>
        Public Function FindFirstLinkMoreInfoInPG(ByVal pg As GPriceGroup, ByVal mi As GMoreInfo, ByVal visible As GBBoolean, ByVal mandatory As GBBoolean, ByVal lastAct As GBDate, ByVal lastTerm As GBDate, Optional ByVal p7 As Object = Nothing, Optional ByVal p8 As Object = Nothing, Optional ByVal active As GBBoolean = Nothing) As Boolean
            ' Only Code, MIType, Visible and Mandatory are read. Only active is passed on to
            ' FindNext; the other optional arguments are left at their defaults.
            _moreInfos = PriceGroupRows("MoreInfo", pg, {"Code", "MIType", "Visible", "Mandatory"})
            _moreInfoIndex = 0
            Return FindNextLinkMoreInfoInPG(mi, visible, mandatory, lastAct, lastTerm, , , active)
        End Function

        ''' <summary>Fills mi and its flags with the next more-info; False after the last one. Imported more-infos are active.</summary>
        Public Function FindNextLinkMoreInfoInPG(ByVal mi As GMoreInfo, ByVal visible As GBBoolean, ByVal mandatory As GBBoolean, ByVal lastAct As GBDate, ByVal lastTerm As GBDate, Optional ByVal p6 As Object = Nothing, Optional ByVal p7 As Object = Nothing, Optional ByVal active As GBBoolean = Nothing) As Boolean
            ' Returns False both before FindFirstLinkMoreInfoInPG has run and once every row has
            ' been returned.
            If _moreInfos Is Nothing OrElse _moreInfoIndex >= _moreInfos.Count Then Return False
            Dim row As Dictionary(Of String, Object) = _moreInfos(_moreInfoIndex)
            _moreInfoIndex += 1
            mi.Code.SQLToVB(row("Code"))
            mi.MIType = CType(CInt(row("MIType")), GDeclaration.EMoreInfoType)
            visible.Value = CBool(row("Visible"))
            mandatory.Value = CBool(row("Mandatory"))
            ' active is optional. It is set only when the caller passes one, and then always to
            ' True.
            If active IsNot Nothing Then active.Value = True
            Return True
        End Function

        ''' <summary>The sale authorization on that date: the ticket is valid and the date lies in its sale period (open at an end with no date).</summary>
        Public Function ValidateSale(ByVal d As GBDate) As Boolean
            ' Only the date parts are compared, so both ends are inclusive. Example: with a sale
            ' period from day 5 to day 10, a date of day 10 at 18:00 passes, and day 11 fails.
            ' With both ends null, every date passes as long as Valid is True.
            If Not Valid.Value Then Return False
            If Not SaleStartDate.DateIsNull() AndAlso d.Value.Date < SaleStartDate.Value.Date Then Return False
            Return SaleEndDate.DateIsNull() OrElse d.Value.Date <= SaleEndDate.Value.Date
        End Function

        ''' <summary>The ticket's label in that language as the import received it; its own label when there is none.</summary>
        Public Function FindLabel(ByVal lang As GDeclaration.ELanguage) As String
            Dim glv As New GLabelView
            ' GDataProxy.Label first tries the imported label for the language, then re-reads
            ' Label from the ticket row. An empty text counts as absent. When both are empty, the
            ' label already loaded in this object is returned, and that may itself be empty.
            If GDataProxy.Label("Ticket", Code.Value, lang, "SELECT Label FROM Ticket WHERE CompanyCode=@p0 AND Code=@p1", glv, CompanyCode.Value, Code.Value) Then Return glv.Label
            Return Label.Value
        End Function
    End Class

    Public Class GPriceGroup
        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Label As New GBString
        Public Property ExternalRef As New GBString

        ''' <summary>
        ''' Returns Nothing when no row matches. Otherwise it fills only the four string fields.
        ''' </summary>
        Public Shared Function Find(ByVal companyCode As String, ByVal code As String) As GPriceGroup
            Dim rs As DAO.Recordset = GDataProxy.Row("SELECT * FROM PriceGroup WHERE CompanyCode=@p0 AND Code=@p1", companyCode, code)
            If rs Is Nothing Then Return Nothing
            Dim pg As New GPriceGroup
            pg.Code.SQLToVB(rs.Fields("Code").Value)
            pg.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            pg.Label.SQLToVB(rs.Fields("Label").Value)
            pg.ExternalRef.SQLToVB(rs.Fields("ExternalRef").Value)
            Return pg
        End Function

        ''' <summary>The ticket's price for the usage and currency in force on the start date; False when there is none.</summary>
        Public Function FindPriceWithDate(ByVal t As GTicket, ByVal usage As Short, ByVal currencyCode As GBString, ByVal start As GBDate, ByVal price As GBDouble, ByVal flag As Boolean) As Boolean
            ' Among the rows whose StartDate falls on or before the start date (compared by date
            ' only), the descending order puts the latest one first, and its price is taken.
            ' Example: with prices starting on day 1 and day 15 and a start of day 10, the day-1
            ' price is used. On False, price keeps its previous value.
            Dim rs As DAO.Recordset = New GDGlobal().GD.Database.Read("SELECT Price FROM Price WHERE CompanyCode=@p0 AND PriceGroup_Code=@p1 AND Ticket_Code=@p2 AND Usage=@p3 AND Currency_Code=@p4 AND date(StartDate)<=date(@p5) ORDER BY StartDate DESC", CompanyCode.Value, Code.Value, t.Code.Value, usage, currencyCode.Value, start.Value)
            If rs Is Nothing OrElse rs.EOF Then Return False
            price.Value = CDbl(rs.Fields("Price").Value)
            Return True
        End Function
    End Class

    Public Class GLabelView
        ''' <summary>
        ''' Output holder for the label lookups. It starts as an empty string and stays unchanged
        ''' when a lookup returns False.
        ''' </summary>
        Public Property Label As String = ""
    End Class

    Public Class GCustomerType
        Public Property AgeMin As Integer
        Public Property AgeMax As Integer
        Public Property SortOrder As Long

        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            ' Looks up the imported label for the customer-type code, then falls back to the
            ' CustomerType row's own label.
            Return GDataProxy.Label("CustomerType", code.Value, lang, "SELECT Label FROM CustomerType WHERE CompanyCode=@p0 AND Code=@p1", glv, companyCode.Value, code.Value)
        End Function
    End Class

    Public Class GProductType
        Public Property SortOrder As Long

        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            Return GDataProxy.Label("ProductType", code.Value, lang, "SELECT Label FROM ProductType WHERE CompanyCode=@p0 AND Code=@p1", glv, companyCode.Value, code.Value)
        End Function
    End Class

    Public Class GValidity
        Public Property SortOrder As Long

        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal usage As Short, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            ' The imported-label key joins the unit code and the usage with "|". For example, unit
            ' U with usage 2 gives "U|2". The fallback query instead passes the unit code and the
            ' usage as two separate parameters.
            Return GDataProxy.Label("Validity", code.Value & "|" & usage, lang, "SELECT Label FROM Validity WHERE CompanyCode=@p0 AND Unit_Code=@p1 AND Usage=@p2", glv, companyCode.Value, code.Value, usage)
        End Function
    End Class

    Public Class GUnit
        Public Shared Function FindBestLabel(ByVal companyCode As GBString, ByVal code As GBString, ByVal lang As GDeclaration.ELanguage, ByVal glv As GLabelView) As Boolean
            Return GDataProxy.Label("Unit", code.Value, lang, "SELECT Label FROM Unit WHERE CompanyCode=@p0 AND Code=@p1", glv, companyCode.Value, code.Value)
        End Function
    End Class

    Public Class GSupport
        Public Property Code As New GBString
        Public Property CompanyCode As New GBString
        Public Property Ticket_Code As New GBString
        ''' <summary>
        ''' Nullable, but GetSupport always sets it from the MediaKind column.
        ''' </summary>
        Public Property MediaKind As GDevice.GDeclaration.MediaKindEnum?

        ''' <summary>The company's supports, as code and company pairs.</summary>
        Public Shared Function MakeItemList(ByVal company As GCompany, ByVal flag As Boolean) As GItemList
            ' Returns one item per support code of the company, sorted by code, with the company
            ' code stored as the item's Suffix. When the read returns nothing, the list is empty.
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

        ''' <summary>The support with the printer and source that the device settings give it; Nothing when no printer prints it.</summary>
        Public Shared Function FindValidPrintSupport(ByVal companyCode As String, ByVal supportCode As String) As GPrintSupport
            ' The device settings map each support type to entries of strings. Here entry(0) is
            ' the company, entry(1) the support code, entry(2) a one-based printer number, and
            ' entry(3) a printer-source value.
            Dim dev As GDevice.GGDevice = New GDevice.GDevGlobal().GDev
            Dim entries As List(Of String()) = Nothing
            If Not dev.Supports.TryGetValue(GDevice.GDeclaration.SupportTypeEnum.PrintSupport, entries) Then Return Nothing
            Dim entry As String() = Nothing
            For Each e As String() In entries
                ' The entry Is Nothing test keeps the first matching entry, even though the loop
                ' visits all of them.
                If entry Is Nothing AndAlso e(0) = companyCode AndAlso e(1) = supportCode Then entry = e
            Next
            Dim support As GSupport = GDataProxy.GetSupport(New GCodeAndCompany(supportCode, companyCode))
            If entry Is Nothing OrElse support Is Nothing Then Return Nothing
            ' The printer number is one-based. Example: entry(2) = "1" selects Printers(0). Both
            ' entry(2) and entry(3) must convert with CInt.
            Return New GPrintSupport(support, dev.Printers(CInt(entry(2)) - 1), GDevice.PrinterSource.FromValue(CInt(entry(3))))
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
        ''' <summary>
        ''' Filled by GTicket.FindPrintingFormatInPG.
        ''' </summary>
        Public Property Layout As New GBString
    End Class

    Public Class GLinkTicket
        ''' <summary>
        ''' Ticket is Nothing when the linked code had no ticket row.
        ''' </summary>
        Public Property Ticket As GTicket
        Public Property PrintedOnMainTicket As Boolean
    End Class

    Public Class GMoreInfo
        Public Property MIType As GDeclaration.EMoreInfoType
        Public Property Code As New GBString
    End Class

    ''' <summary>Cached reads of inventory rows; Nothing when not found.</summary>
    Public Class GDataProxy
        ''' <summary>Fills glv with the label of that kind and code in the language as the import received it, else with the row's own label; values(0) is the company.</summary>
        Friend Shared Function Label(ByVal kind As String, ByVal code As String, ByVal lang As GDeclaration.ELanguage, ByVal sql As String, ByVal glv As GLabelView, ByVal ParamArray values() As Object) As Boolean
            ' values(0) must be the company code, and values must follow the parameter order of
            ' sql. They serve both as the company for the imported-label lookup and as the
            ' parameters of the fallback query.
            Dim rs As DAO.Recordset = Row("SELECT Label FROM Label WHERE CompanyCode=@p0 AND Kind=@p1 AND Code=@p2 AND Language=@p3", values(0), kind, code, LanguageCode(lang))
            ' A missing row and an empty label both lead to the fallback read of the entity's own
            ' row.
            If rs Is Nothing OrElse GBString.ConvertFromSQL(rs.Fields("Label").Value) = "" Then rs = Row(sql, values)
            If rs Is Nothing OrElse GBString.ConvertFromSQL(rs.Fields("Label").Value) = "" Then Return False
            glv.Label = GBString.ConvertFromSQL(rs.Fields("Label").Value)
            Return True
        End Function

        ''' <summary>The language's code in the imported labels.</summary>
        Private Shared Function LanguageCode(ByVal lang As GDeclaration.ELanguage) As String
            ' Maps the three named languages to their two-letter codes. Every other language
            ' value, English included, maps to "en".
            Select Case lang
                Case GDeclaration.ELanguage.French
                    Return "fr"
                Case GDeclaration.ELanguage.German
                    Return "de"
                Case GDeclaration.ELanguage.Italian
                    Return "it"
                Case Else
                    Return "en"
            End Select
        End Function

        Friend Shared Function Row(ByVal sql As String, ByVal ParamArray values() As Object) As DAO.Recordset
            ' Turns an empty result into Nothing, so callers need to test only one condition. A
            ' recordset that is returned is positioned on its first row.
            Dim rs As DAO.Recordset = New GDGlobal().GD.Database.Read(sql, values)
            Return If(rs Is Nothing OrElse rs.EOF, Nothing, rs)
        End Function

        Public Shared Function GetCustomerType(ByVal companyCode As GBString, ByVal code As GBString) As GCustomerType
            Dim rs As DAO.Recordset = Row("SELECT * FROM CustomerType WHERE CompanyCode=@p0 AND Code=@p1", companyCode.Value, code.Value)
            ' Reads only AgeMin, AgeMax and SortOrder. These columns must be non-null for the
            ' conversions to succeed.
            Return If(rs Is Nothing, Nothing, New GCustomerType With {.AgeMin = CInt(rs.Fields("AgeMin").Value), .AgeMax = CInt(rs.Fields("AgeMax").Value), .SortOrder = CLng(rs.Fields("SortOrder").Value)})
        End Function

        Public Shared Function GetProductType(ByVal companyCode As GBString, ByVal code As GBString) As GProductType
            Dim rs As DAO.Recordset = Row("SELECT * FROM ProductType WHERE CompanyCode=@p0 AND Code=@p1", companyCode.Value, code.Value)
            Return If(rs Is Nothing, Nothing, New GProductType With {.SortOrder = CLng(rs.Fields("SortOrder").Value)})
        End Function

        Public Shared Function GetValidity(ByVal companyCode As GBString, ByVal code As GBString, ByVal usage As Short) As GValidity
            Dim rs As DAO.Recordset = Row("SELECT * FROM Validity WHERE CompanyCode=@p0 AND Unit_Code=@p1 AND Usage=@p2", companyCode.Value, code.Value, usage)
            Return If(rs Is Nothing, Nothing, New GValidity With {.SortOrder = CLng(rs.Fields("SortOrder").Value)})
        End Function

        Public Shared Function GetCompany(ByVal companyCode As Object) As GCompany
            Dim company As New GCompany
            ' Accepts either a GBString, whose Value is taken, or any value that CStr can convert.
            ' FindCompany fills company, and Nothing is returned when it reports failure.
            Return If(New GDGlobal().GD.FindCompany(New GBString(CStr(If(TypeOf companyCode Is GBString, companyCode.Value, companyCode))), company), company, Nothing)
        End Function

        Public Shared Function GetSupport(ByVal key As GCodeAndCompany) As GSupport
            ' The key's company and code are passed in that order, to match the SQL parameters.
            Dim rs As DAO.Recordset = Row("SELECT * FROM Support WHERE CompanyCode=@p0 AND Code=@p1", key.CompanyCode, key.Code)
            If rs Is Nothing Then Return Nothing
            Dim support As New GSupport With {.MediaKind = CType(CInt(rs.Fields("MediaKind").Value), GDevice.GDeclaration.MediaKindEnum)}
            support.Code.SQLToVB(rs.Fields("Code").Value)
            support.CompanyCode.SQLToVB(rs.Fields("CompanyCode").Value)
            support.Ticket_Code.SQLToVB(rs.Fields("Ticket_Code").Value)
            Return support
        End Function
    End Class

End Namespace
