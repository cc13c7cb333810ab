''' <summary>
''' Plays the machine program: imports the catalogues from the DTA back end named on the command
''' line (a folder), starts the machine's session, prices a ski pass with its linked products
''' through the sales service and from the local price group, shows its labels and photo, checks
''' its sale dates and a catalogue switched off, then checks key cards, one of them blocked.
''' </summary>
Module KioskExample

    Sub Main(ByVal args() As String)
        ' Relative paths are made absolute before becoming a file URI, and every service address
        ' of the channel then points at that one folder; args(0) must be given.
        Dim dta As String = New Uri(IO.Path.GetFullPath(args(0))).AbsoluteUri
        Dim channel As New GAutomat.SaleChannelConfig With {.ShortName = "KIOSK", .UserName = "kiosk", .Password = "dta123", .InventoryServiceURL = dta, .PermissionServiceURL = dta, .SalesServiceURL = dta, .ConfigurationServiceURL = dta}
        Dim printer As New GAutomat.DeviceConfig With {.PrinterType = GAutomat.GDeclaration.EAutPrinterType.EPTVirtualPrinter}

        ' This channel carries only a user, a password and the inventory address; GetLastError
        ' then reports what that import recorded.
        Console.WriteLine("Import with a wrong password: " & GAutomat.GDTAConfigurator.Import(True, printer, New GAutomat.SaleChannelConfig With {.UserName = "kiosk", .Password = "wrong", .InventoryServiceURL = dta}, False))
        Console.WriteLine("  last error: " & GAutomat.GDTAConfigurator.GetLastError())
        Console.WriteLine("Import: " & GAutomat.GDTAConfigurator.Import(True, printer, channel, False))
        Console.WriteLine("Check import needed: " & GAutomat.GDTAConfigurator.CheckImportNeeded().ToString())

        Console.WriteLine("Session: " & GAutomat.GGlobal.InitSession())
        Dim ui As GAutomat.GAutomatUI = GAutomat.GGlobal.UI
        Console.WriteLine("  company " & GAutomat.GGlobal.MyCompany.Code.Value & ", cash desk " & ui.CashDesk.Code.Value & " (model " & ui.CashDeskModel.Code.Value & "), cashier " & ui.Cashier.Code.Value & ", deposit " & ui.CashDesk.AutomatForceDeposit.Value)
        GAutomat.GGlobal.bUseTPE = True
        ' DTA price lookups in GDTA read the transaction code from GGlobal.SOpeTransaction, so it
        ' is set before the loop prices anything.
        GAutomat.GGlobal.SOpeTransaction = New GSale.GSOperation With {.TransactionCode = 1}
        Dim gsl As GSale.GGSale = New GSale.GSLGlobal().GSL
        gsl.SCashState = New GSale.GSCashState
        Dim pg As GData.GPriceGroup = GData.GPriceGroup.Find("1", "PUB")
        Dim info As GAutomat.GTicketInfo = Nothing
        ' Two passes, None first and then DTA; info keeps the DTA pass's ticket for every line
        ' after the loop.
        For Each mode As GSDControl.GAccessControl.AccessControlTypeEnum In {GSDControl.GAccessControl.AccessControlTypeEnum.None, GSDControl.GAccessControl.AccessControlTypeEnum.DTA}
            GSDControl.GAccessControl.CurrentAccessControlType = mode
            ' Init is rerun after each mode change: outside DTA it returns True without loading
            ' any config, and in DTA it loads the sale channel config.
            GAutomat.GDTA.Init()
            info = New GAutomat.GTicketInfo(New GAutomat.GPriceCategory(GAutomat.GDeclaration.EContext.EContextCB, Nothing, pg, Nothing), pg, GData.GTicket.Find("1", "SKI1D"), 1)
            Dim total, unit As Decimal
            ' AndAlso skips pricing when Init fails, and either failure prints the last recorded
            ' error instead of a price.
            If info.Init() AndAlso info.GetPriceWithLinkTickets(Today, 1, total, unit) Then
                Console.WriteLine("Price of " & info.Label & If(mode = GSDControl.GAccessControl.AccessControlTypeEnum.DTA, " from the sales service: ", " from the local price group: ") & unit & ", with the caution and the linked products: " & total)
            Else
                Console.WriteLine("No price: " & GAutomat.GDTAConfigurator.GetLastError())
            End If
        Next
        Console.WriteLine("  labels: " & info.GetProductLabel(GAutomat.GDeclaration.ELanguageAutomat.en) & " / " & info.GetProductLabel(GAutomat.GDeclaration.ELanguageAutomat.fr) & ", " & info.GetValidityLabel(GAutomat.GDeclaration.ELanguageAutomat.fr))
        Console.WriteLine("  photo asked: " & info.IsWithPhoto() & ", mandatory: " & info.IsPhotoMandatory)
        Console.WriteLine("  on sale today: " & info.IsTicketOKForSale(Now, Today) & ", on 1 June 2027: " & info.IsTicketOKForSale(#6/1/2027#, #6/1/2027#))
        GAutomat.GDTAConfigurator.SetCatalogsEnabledForSale({"C200"})
        ' Access control is still DTA here, so the contractor found from the price group's
        ' ExternalRef decides; a contractor missing from the catalogue leaves the group on sale.
        Console.WriteLine("  price group " & pg.Code.Value & " on sale with its catalogue off: " & GAutomat.GDTA.IsPriceGroupSaleEnabled(pg))

        For Each card As String In {"04A1B2C3", "FFFF0000"}
            ' In DTA mode each identification outcome maps to a status, and ToString prints that
            ' status's enum name.
            Console.WriteLine("Key card " & card & ": " & GAutomat.GDTA.ValidateDataCarrier(New GKDLibCS.RFDataCarrier With {.Descriptor = card}).ToString())
        Next
        ' _UPIDs is left Nothing, so no permission is revoked; only this card is blocked, from now
        ' for one year.
        GAutomat.GDTA.RevokePermissionAndBlockKeycard(New GAutomat.GSaleOpe With {._UTIDs = {"04A1B2C3"}})
        Console.WriteLine("Key card 04A1B2C3 once blocked: " & GAutomat.GDTA.ValidateDataCarrier(New GKDLibCS.RFDataCarrier With {.Descriptor = "04A1B2C3"}).ToString())
    End Sub

End Module
