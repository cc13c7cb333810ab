Option Strict Off
Option Explicit On

Imports GGGUISale

''' <summary>
''' Plays a cash desk's part on a live shift file: the next first ticket number, the current open
''' shift, then the control record added (or updated) from the shift. Run it with the settings file
''' GBasic.ini beside it and the shift file as argument.
''' </summary>
Module ShiftControlExample

    Sub Main(ByVal args() As String)
        Dim guiSale As GGGGUISale = New GUISaleGlobal().GGUISale
        Dim sale As GSale.GGSale = New GSale.GSLGlobal().GSL
        If Not guiSale.Init() OrElse Not sale.GetSCashStateFromFile(args(0)) Then
            Console.WriteLine("Error: " & New GBasic.GBGlobal().GB.Error.ToString())
            Environment.Exit(1)
        End If
        Dim shift As GSale.GSCashState = sale.SCashState
        Console.WriteLine("Live shift " & shift.InternalRef.Value & ", tickets " & shift.NumFirstTicket & " to " & shift.NumLastTicket)

        Dim firstTicket As Integer
        Dim found As Boolean = GSCashStateControl.FindNumFirstTicket(shift.CompanyCode, shift.UserCode, shift.CashDeskModelCode, shift.CashDeskCode, firstTicket)
        Console.WriteLine("Next first ticket number: " & firstTicket & If(found, "", " (no earlier shift)"))

        Dim current As GSCashStateControl = Nothing
        If Not GSCashStateControl.FindCurrentSCashStateControl(shift.CompanyCode, shift.UserCode, shift.CashDeskCode, shift.CashDeskModelCode, current) Then
            Console.WriteLine("Error: " & New GBasic.GBGlobal().GB.Error.ToString())
        ElseIf current Is Nothing OrElse current.InternalRef.Value <> shift.InternalRef.Value Then
            Console.WriteLine("No control record of this open shift: added " & New GSCashStateControl().AddNew(True))
        Else
            Console.WriteLine("Control record of the open shift found: updated " & current.Update(True))
        End If

        Dim record As New GSCashStateControl
        If GSCashStateControl.FindSCashStateControlFromInternalRef(shift.CompanyCode, shift.InternalRef, record) Then
            Console.WriteLine("Control record: tickets " & record.NumFirstTicket & " to " & record.NumLastTicket & ", status " & record.Status & ", turnover " & record.TurnOver.Value)
        End If
        sale.DisconnectSCashState()
        guiSale.Disconnect()
    End Sub

End Module
