''' <summary>
''' Plays the machine program: imports the catalogues from the DTA back end named on the command
''' line (a folder), lists and enables them, prices a ski pass with its linked products through
''' the sales service and from the local price group, and checks two key cards.
''' </summary>
Module KioskExample

    Sub Main(ByVal args() As String)
        Dim dta As String = New Uri(IO.Path.GetFullPath(args(0))).AbsoluteUri
        Dim channel As New GAutomat.SaleChannelConfig With {.ShortName = "KIOSK", .UserName = "kiosk", .Password = "dta123", .InventoryServiceURL = dta, .PermissionServiceURL = dta, .SalesServiceURL = dta, .ConfigurationServiceURL = dta}
        Dim printer As New GAutomat.DeviceConfig With {.PrinterType = GAutomat.GDeclaration.EAutPrinterType.EPTVirtualPrinter}

        Console.WriteLine("Import with a wrong password: " & GAutomat.GDTAConfigurator.Import(True, printer, New GAutomat.SaleChannelConfig With {.UserName = "kiosk", .Password = "wrong", .InventoryServiceURL = dta}, False))
        Console.WriteLine("  last error: " & GAutomat.GDTAConfigurator.GetLastError())
        Console.WriteLine("Import: " & GAutomat.GDTAConfigurator.Import(True, printer, channel, False))
        Console.WriteLine("Check import needed: " & GAutomat.GDTAConfigurator.CheckImportNeeded().ToString())
        GAutomat.GDTAConfigurator.SetCatalogsEnabledForSale({"C100"})
        For Each c As GAutomat.Catalog In GAutomat.GDTAConfigurator.GetCatalogs()
            Console.WriteLine("  catalog " & c.CatalogId & " " & c.Name & If(c.SaleEnabled, " (for sale)", ""))
        Next

        Call New GData.GDGlobal().GD.Init()
        GAutomat.GGlobal.MyCompany.Code.Value = "1"
        GAutomat.GGlobal.bUseTPE = True
        GAutomat.GGlobal.SOpeTransaction = New GSale.GSOperation With {.TransactionCode = 1}
        Dim gsl As GSale.GGSale = New GSale.GSLGlobal().GSL
        gsl.SCashState = New GSale.GSCashState
        Dim pg As GData.GPriceGroup = GData.GPriceGroup.Find("1", "PUB")
        For Each mode As GSDControl.GAccessControl.AccessControlTypeEnum In {GSDControl.GAccessControl.AccessControlTypeEnum.DTA, GSDControl.GAccessControl.AccessControlTypeEnum.None}
            GSDControl.GAccessControl.CurrentAccessControlType = mode
            GAutomat.GDTA.Init()
            Dim info As New GAutomat.GTicketInfo(New GAutomat.GPriceCategory(GAutomat.GDeclaration.EContext.EContextCB, Nothing, pg, Nothing), pg, GData.GTicket.Find("1", "SKI1D"), 1)
            Dim total, unit As Decimal
            If info.Init() AndAlso info.GetPriceWithLinkTickets(Today, 1, total, unit) Then
                Console.WriteLine("Price of " & info.Label & If(mode = GSDControl.GAccessControl.AccessControlTypeEnum.DTA, " from the sales service: ", " from the local price group: ") & unit & ", with the caution and " & String.Join(", ", info.GetAdditionalProducts().Select(Function(l) l.Id)) & ": " & total)
            Else
                Console.WriteLine("No price: " & GAutomat.GDTAConfigurator.GetLastError())
            End If
        Next

        GSDControl.GAccessControl.CurrentAccessControlType = GSDControl.GAccessControl.AccessControlTypeEnum.DTA
        For Each card As String In {"04A1B2C3", "FFFF0000"}
            Console.WriteLine("Key card " & card & ": " & GAutomat.GDTA.ValidateDataCarrier(New GKDLibCS.RFDataCarrier With {.Descriptor = card}).ToString())
        Next
    End Sub

End Module
