Imports GAutomat
Imports Xunit

''' <summary>The self-service machine's library (GAutomat) on the machine's folders and the DTA stand-in.</summary>
Public Class AutomatTests

    ''' <summary>
    ''' All four service URLs are the same file URI of the DTA folder under the test root. The
    ''' password defaults to the accepted one, and a caller passes another to get a refused login.
    ''' </summary>
    Private Shared Function Channel(ByVal t As TryOut, Optional ByVal password As String = "dta123") As SaleChannelConfig
        Dim dta As String = New Uri(t.Root & "/DTA").AbsoluteUri
        Return New SaleChannelConfig With {.ShortName = "KIOSK", .UserName = "kiosk", .Password = password, .InventoryServiceURL = dta, .PermissionServiceURL = dta, .SalesServiceURL = dta, .ConfigurationServiceURL = dta}
    End Function

    ''' <summary>Lays out the machine's folders and imports the catalogues with a virtual printer.</summary>
    Private Shared Sub Import(ByVal t As TryOut)
        t.UseKiosk()
        ' The folders are laid out by UseKiosk before the import. A virtual printer lets the
        ' import run without a device, and GetLastError supplies the failure message.
        Assert.True(GDTAConfigurator.Import(True, New DeviceConfig With {.PrinterType = GAutomat.GDeclaration.EAutPrinterType.EPTVirtualPrinter}, Channel(t), False), GDTAConfigurator.GetLastError())
    End Sub

    ''' <summary>The ski pass of the public price group in that sale context, set up.</summary>
    Private Shared Function SkiPass(ByVal context As GAutomat.GDeclaration.EContext) As GTicketInfo
        ' Finds price group PUB and ticket SKI1D of company 1 for the given sale context. Init
        ' must succeed before any price, label or paper source is read from the ticket.
        Dim pg As GData.GPriceGroup = GData.GPriceGroup.Find("1", "PUB")
        Dim info As New GTicketInfo(New GPriceCategory(context, Nothing, pg, Nothing), pg, GData.GTicket.Find("1", "SKI1D"), 1)
        Assert.True(info.Init(), GDTAConfigurator.GetLastError())
        Return info
    End Function

    <Fact>
    Public Sub ImportBringsTheCatalogsThatCheckImportNeededThenCompares()
        Using t As New TryOut
            Import(t)
            ' Right after the import, both catalogues are enabled for sale, and CheckImportNeeded
            ' reports them up to date.
            Assert.Equal({"C100 Mountain Lifts True", "C200 Glacier Resort True"}, GDTAConfigurator.GetCatalogs().Select(Function(c) c.CatalogId & " " & c.Name & " " & c.SaleEnabled))
            Assert.Equal(GDTAConfigurator.CheckImportNeededEnum.UpToDate, GDTAConfigurator.CheckImportNeeded())
            ' Replacing the service's catalogue list with a single different line makes it
            ' disagree with what was imported, so a new import is reported as needed.
            IO.File.WriteAllText(t.Root & "/DTA/catalogs.txt", "C100;Mountain Lifts;4")
            Assert.Equal(GDTAConfigurator.CheckImportNeededEnum.ImportNeeded, GDTAConfigurator.CheckImportNeeded())
            ' Enabling only C200 disables C100: the False, True order follows the catalogue order
            ' listed above.
            Assert.True(GDTAConfigurator.SetCatalogsEnabledForSale({"C200"}))
            Assert.Equal({False, True}, GDTAConfigurator.GetCatalogs().Select(Function(c) c.SaleEnabled))
            ' A key printer with its key detector on serial port 3 rewrites GDevice.ini: port 3
            ' appears as COM3 in the Param line, and the KC support line is written.
            Assert.True(GDTAConfigurator.ChangeDeviceConfig(New DeviceConfig With {.PrinterType = GAutomat.GDeclaration.EAutPrinterType.EPTKeyDuo, .SerialPortKeyDetector = 3}, True))
            Dim device As String = IO.File.ReadAllText(t.Root & "/Kiosk/Local/LocalIni/S2026/GDevice.ini")
            Assert.Contains("Param=COM3,19200,N,8,1", device)
            Assert.Contains("Support1=1,KC,1,8", device)
        End Using
    End Sub

    <Fact>
    Public Sub CreateModelCopiesTheModelDatabasesAndClosesThem()
        Using t As New TryOut
            t.UseKiosk()
            ' Only the Local folder is created. CreateModel must then copy the GACDTA model
            ' database under the working path and leave the data database closed, which the null
            ' Database shows.
            IO.Directory.CreateDirectory(t.Root & "/Kiosk/Local")
            Assert.True(GDTAConfigurator.CreateModel(), GDTAConfigurator.GetLastError())
            Assert.True(IO.File.Exists(New GBasic.GBGlobal().GB.GPath & "/DB/GACDTA.mdb"))
            Assert.Null(New GData.GDGlobal().GD.Database)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedLoginGivesAConnectionErrorAndItsText()
        Using t As New TryOut
            Import(t)
            Dim catalogs As Catalog() = Nothing
            ' A wrong password fails at the inventory connection. The status is the concentrator
            ' connection error, catalogs stays Nothing, and the last error names ConnectInventory.
            Assert.Equal(GDTAConfigurator.GetCatalogInfosStatusEnum.ErrorConnectionConcentrator, GDTAConfigurator.GetCatalogInfos(Channel(t, "wrong"), catalogs))
            Assert.Null(catalogs)
            Assert.Contains("ConnectInventory", GDTAConfigurator.GetLastError())
            ' With the right password the same call succeeds. The names come back in brackets,
            ' unlike the bare names GetCatalogs gives above.
            Assert.Equal(GDTAConfigurator.GetCatalogInfosStatusEnum.Success, GDTAConfigurator.GetCatalogInfos(Channel(t), catalogs))
            Assert.Equal({"[Mountain Lifts]", "[Glacier Resort]"}, catalogs.Select(Function(c) c.Name))
        End Using
    End Sub

    <Fact>
    Public Sub CardCheckMapsTheServiceAnswersAndABlockedCardIsRefused()
        Using t As New TryOut
            Import(t)
            ' The session and GDTA are both initialised before any card is checked.
            Assert.True(GAutomat.GGlobal.InitSession())
            Assert.True(GAutomat.GDTA.Init())
            ' check wraps one id into a data carrier. The four ids cover an accepted card, a card
            ' already holding a permission on the same pool, an unsupported chip, and a missing
            ' descriptor, which yields the exception status instead of throwing.
            Dim check = Function(id As String) GAutomat.GDTA.ValidateDataCarrier(New GKDLibCS.RFDataCarrier With {.Descriptor = id})
            Assert.Equal(GAutomat.GDeclaration.DTAValidateDataCarrierStatus.OK, check("04A1B2C3"))
            Assert.Equal(GAutomat.GDeclaration.DTAValidateDataCarrierStatus.Valid_Permission_on_same_Pool, check("04D4E5F6"))
            Assert.Equal(GAutomat.GDeclaration.DTAValidateDataCarrierStatus.ChipID_not_supported_by_Contractor, check("FFFF0000"))
            Assert.Equal(GAutomat.GDeclaration.DTAValidateDataCarrierStatus.ExceptionHasOccured, check(Nothing))
            Dim card As New GKDLibCS.RFDataCarrier With {.Descriptor = "04E7F8A9"}
            ' The same card is accepted for SKI1D and refused for PARK, so the answer depends on
            ' the product as well as the card.
            Assert.Equal(GAutomat.GDeclaration.DTAValidateDataCarrierStatus.OK, GAutomat.GDTA.ValidateDataCarrierWithTicketAndPriceGroup(card, GData.GTicket.Find("1", "SKI1D"), Nothing))
            Assert.Equal(GAutomat.GDeclaration.DTAValidateDataCarrierStatus.ChipId_not_supported_by_Product, GAutomat.GDTA.ValidateDataCarrierWithTicketAndPriceGroup(card, GData.GTicket.Find("1", "PARK"), Nothing))
            ' Blocking 04A1B2C3 through a sale operation turns the card that passed first into one
            ' refused as unsupported by the contractor.
            GAutomat.GDTA.RevokePermissionAndBlockKeycard(New GSaleOpe With {._UTIDs = {"04A1B2C3"}})
            Assert.Equal(GAutomat.GDeclaration.DTAValidateDataCarrierStatus.ChipID_not_supported_by_Contractor, check("04A1B2C3"))
        End Using
    End Sub

    <Fact>
    Public Sub TicketPriceAddsCautionAndMandatoryLinkAndDropsOptionalLinkWithoutPrice()
        Using t As New TryOut
            Import(t)
            Assert.True(New GData.GDGlobal().GD.Init())
            Assert.True(New GDevice.GDevGlobal().GDev.Init())
            GAutomat.GGlobal.bUseTPE = True
            Dim pg As GData.GPriceGroup = GData.GPriceGroup.Find("1", "PUB")
            ' price builds a fresh SKI1D ticket in the CB context on each call, so it sees the
            ' access control type and price rows in force at that moment. It returns unit then
            ' total, and checks that INSUR is the only additional product.
            Dim price = Function() As Decimal()
                            Dim info As New GTicketInfo(New GPriceCategory(GAutomat.GDeclaration.EContext.EContextCB, Nothing, pg, Nothing), pg, GData.GTicket.Find("1", "SKI1D"), 1)
                            Assert.True(info.Init())
                            Dim total, unit As Decimal
                            Assert.True(info.GetPriceWithLinkTickets(#12/20/2026#, 1, total, unit), GDTAConfigurator.GetLastError())
                            Assert.Equal({"INSUR/1"}, info.GetAdditionalProducts().Select(Function(l) l.Id))
                            Return {unit, total}
                        End Function
            GSDControl.GAccessControl.CurrentAccessControlType = GSDControl.GAccessControl.AccessControlTypeEnum.None
            ' Without access control the unit price is 52 and the total 61; the 9 between them is
            ' what the linked items add on top of one unit.
            Assert.Equal({52D, 61D}, price())
            ' An optional product that loses its price fails the recheck, and sells again once priced again.
            Dim gd As GBasic.GMDBDAO = New GData.GDGlobal().GD.Database
            ' Copies every INSUR price row under ticket code PHOTO, with the constant 2 as the
            ' last column, so the optional PHOTO link has a price while the pass is set up and
            ' first priced.
            Dim photoPrice As String = "INSERT INTO Price SELECT CompanyCode, PriceGroup_Code, 'PHOTO', Usage, Currency_Code, StartDate, 2 FROM Price WHERE Ticket_Code='INSUR'"
            Assert.True(gd.Execute(photoPrice))
            Dim pass As GTicketInfo = SkiPass(GAutomat.GDeclaration.EContext.EContextCB)
            Dim passTotal, passUnit As Decimal
            Assert.True(pass.GetPriceWithLinkTickets(#12/20/2026#, 1, passTotal, passUnit))
            Assert.True(gd.Execute("DELETE FROM Price WHERE Ticket_Code='PHOTO'"))
            ' The pass was set up while PHOTO had a price. Once those rows are deleted, the same
            ' object's recheck fails, and it succeeds again after the rows are restored.
            Assert.False(pass.GetPriceWithLinkTickets(#12/20/2026#, 1, passTotal, passUnit))
            Assert.True(gd.Execute(photoPrice))
            Assert.True(pass.GetPriceWithLinkTickets(#12/20/2026#, 1, passTotal, passUnit), GDTAConfigurator.GetLastError())
            ' The PHOTO rows are removed again, so the final price call sees the same price data
            ' as the first.
            Assert.True(gd.Execute("DELETE FROM Price WHERE Ticket_Code='PHOTO'"))
            ' GDTA, a sale transaction and a cash state are set up under DTA access control before
            ' pricing. The same ticket then gives 49 per unit and 57.5 in total, 8.5 apart instead
            ' of 9.
            GSDControl.GAccessControl.CurrentAccessControlType = GSDControl.GAccessControl.AccessControlTypeEnum.DTA
            Assert.True(GAutomat.GDTA.Init())
            GAutomat.GGlobal.SOpeTransaction = New GSale.GSOperation With {.TransactionCode = 1}
            Dim gsl As GSale.GGSale = New GSale.GSLGlobal().GSL
            gsl.SCashState = New GSale.GSCashState
            Assert.Equal({49D, 57.5D}, price())
        End Using
    End Sub

    <Fact>
    Public Sub ReservationListsItsPrintableLinkedItemsApart()
        Using t As New TryOut
            Import(t)
            Assert.True(New GData.GDGlobal().GD.Init())
            Assert.True(GAutomat.GDTA.Init())
            GAutomat.GGlobal.MyCompany.Code.Value = "1"
            ' The company code is set and SaleInfos emptied, so the count below holds only what
            ' the reservation brings.
            GAutomat.GGlobal.SaleInfos.Clear()
            ' An unknown reservation number gives ErrNoExist; R100 yields two sale infos.
            Assert.Equal(GAutomat.GDeclaration.GetReservationsStatus.ErrNoExist, GAutomat.GDTA.GetReservations(GAutomat.GDeclaration.EReservationNumberType.DTAReservationNumber, "R999"))
            Assert.Equal(GAutomat.GDeclaration.GetReservationsStatus.Success, GAutomat.GDTA.GetReservations(GAutomat.GDeclaration.EReservationNumberType.DTAReservationNumber, "R100"))
            Assert.Equal(2, GAutomat.GGlobal.SaleInfos.Count)
            ' The private static _order field is read by reflection to check that the first order
            ' item's linked operations hold only INSUR.
            Dim order As GACDTA.GOrder = CType(GetType(GAutomat.GDTA).GetField("_order", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), GACDTA.GOrder)
            Assert.Equal({"INSUR"}, order.OrderItems(0).LinkedOperations.Select(Function(i) i.Ticket.Code.Value))
            ' After the commit, R100 is no longer found, so a committed reservation cannot be
            ' fetched again.
            Assert.True(GAutomat.GDTA.CommitReservedOrder())
            Assert.Equal(GAutomat.GDeclaration.GetReservationsStatus.ErrNoExist, GAutomat.GDTA.GetReservations(GAutomat.GDeclaration.EReservationNumberType.DTAReservationNumber, "R100"))
        End Using
    End Sub

    <Fact>
    Public Sub SessionIsFilledFromTheMachinesSettingsAndDatabases()
        Using t As New TryOut
            Import(t)
            ' InitSession takes the company, cash desk model, cashier and external print support
            ' from the imported machine's settings and databases.
            Assert.True(GAutomat.GGlobal.InitSession(), GDTAConfigurator.GetLastError())
            Assert.Equal("1", GAutomat.GGlobal.UI.CompanyCode.Value)
            Assert.Equal("00000", GAutomat.GGlobal.UI.CashDeskModel.Code.Value)
            Assert.Equal("AUTOMAT", GAutomat.GGlobal.UI.Cashier.Code.Value)
            Assert.Equal("KC", GAutomat.GGlobal.PrintSupportForExternal.Support.Code.Value)
            Dim pg As GData.GPriceGroup = GData.GPriceGroup.Find("1", "PUB")
            ' SkiPass is called only for its Init check in the reload context; its result is not
            ' kept.
            SkiPass(GAutomat.GDeclaration.EContext.EContextReload)
            Assert.True(GAutomat.GDTA.IsPriceGroupSaleEnabled(pg))
            ' PUB is sale-enabled while both catalogues are, and loses it once only C200 is
            ' enabled, so PUB's sale depends on C100 being enabled.
            Assert.True(GDTAConfigurator.SetCatalogsEnabledForSale({"C200"}))
            Assert.False(GAutomat.GDTA.IsPriceGroupSaleEnabled(pg))
        End Using
    End Sub

    <Fact>
    Public Sub TicketAsksItsPhotoGivesItsLabelsByLanguageAndIsSoldInItsDatesOnly()
        Using t As New TryOut
            Import(t)
            Assert.True(GAutomat.GGlobal.InitSession())
            Dim info As GTicketInfo = SkiPass(GAutomat.GDeclaration.EContext.EContextCB)
            ' The ticket offers a photo without requiring one.
            Assert.True(info.IsWithPhoto())
            Assert.False(info.IsPhotoMandatory)
            ' Labels follow the language asked for. A German request for the consumer category
            ' returns the English text Adult.
            Assert.Equal("Forfait ski 1 jour", info.GetProductLabel(GAutomat.GDeclaration.ELanguageAutomat.fr))
            Assert.Equal("1 day ski pass", info.GetProductLabel(GAutomat.GDeclaration.ELanguageAutomat.en))
            Assert.Equal("1 jour", info.GetValidityLabel(GAutomat.GDeclaration.ELanguageAutomat.fr))
            Assert.Equal("Adulte", info.GetConsumerCategoryLabel(GAutomat.GDeclaration.ELanguageAutomat.fr))
            Assert.Equal("Adult", info.GetConsumerCategoryLabel(GAutomat.GDeclaration.ELanguageAutomat.de))
            ' Sale is accepted on 20 December 2026 and refused in 1990 and in 2031, both outside
            ' the dates this ticket is sold in.
            Assert.True(info.IsTicketOKForSale(#12/20/2026#, #12/20/2026#))
            Assert.False(info.IsTicketOKForSale(#1/1/1990#, #1/1/1990#))
            Assert.False(info.IsTicketOKForSale(#1/1/2031#, #1/1/2031#))
        End Using
    End Sub

    <Fact>
    Public Sub FeedersAndPaperSourceFollowThePrinterStack()
        Using t As New TryOut
            Import(t)
            Assert.True(GAutomat.GGlobal.InitSession())
            Dim info As GTicketInfo = SkiPass(GAutomat.GDeclaration.EContext.EContextCB)
            ' With the virtual printer set by Import, the ticket is taken from key-card stack 1.
            Assert.Equal(GAutomat.GDeclaration.EAutPaperSource.EPSKeyCardStack1, info.PaperSource)
            ' An Evolis printer with paper in stack 1 and contactless media in stack 2 moves the
            ' ski pass to stack 2. The session is initialised again and a new ticket built before
            ' the source is read, so the new device settings are used.
            Assert.True(GDTAConfigurator.ChangeDeviceConfig(New DeviceConfig With {.PrinterType = GAutomat.GDeclaration.EAutPrinterType.EPTEvolisSB, .MediaStack1 = MediaType.Paper, .MediaStack2 = MediaType.Contactless}, False))
            Assert.True(GAutomat.GGlobal.InitSession())
            info = SkiPass(GAutomat.GDeclaration.EContext.EContextCB)
            Assert.Equal(GAutomat.GDeclaration.EAutPaperSource.EPSKeyCardStack2, info.PaperSource)
            Dim feeder1, feeder2, both As Boolean
            ' Only feeder 2 is reported as used, and not both feeders.
            info.GetFeederUsed(feeder1, feeder2, both)
            Assert.Equal({False, True, False}, {feeder1, feeder2, both})
        End Using
    End Sub

End Class
