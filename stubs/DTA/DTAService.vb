' Stand-in for the DTA back end, the resort's sales and access-control server (its inventory,
' identification, sales and configuration services), which can't be had here. It answers in
' process from the text files of the folder that the service address names (file:///…), checks
' the login against users.txt there, keeps what it is sent (blocked cards, revoked permissions,
' committed reservations, barcode ids, closed transactions) in text files there, and appends each
' call it is sent to calls.log there.
Namespace DTABackEnd

    Public Class DTAService
        Public ReadOnly Property Folder As String

        ''' <summary>Why the last Connect gave no service: out of reach or a refused login.</summary>
        Public Shared Property LastError As String = ""

        Private Sub New(ByVal folder As String)
            Me.Folder = folder
        End Sub

        ''' <summary>The service at url for that login; Nothing when there is none there or the login is refused (LastError says which).</summary>
        Public Shared Function Connect(ByVal url As String, ByVal user As String, ByVal password As String) As DTAService
            LastError = "The DTA service " & url & " can't be reached."
            If url Is Nothing OrElse Not url.StartsWith("file:", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Dim service As New DTAService(New Uri(url).LocalPath)
            If Not IO.Directory.Exists(service.Folder) Then Return Nothing
            For Each r As String() In service.Rows("users")
                If r(0) = user AndAlso r(1) = password Then
                    LastError = ""
                    Return service
                End If
            Next
            LastError = "The DTA service " & url & " refused the login of " & user & "."
            Return Nothing
        End Function

        ''' <summary>The rows of name.txt, split at ';', without blank lines and # comments.</summary>
        Public Function Rows(ByVal name As String) As List(Of String())
            Dim result As New List(Of String())
            Dim file As String = IO.Path.Combine(Folder, name & ".txt")
            If Not IO.File.Exists(file) Then Return result
            For Each line As String In IO.File.ReadAllLines(file)
                If line.Trim() <> "" AndAlso Not line.StartsWith("#") Then result.Add(line.Split(";"c))
            Next
            Return result
        End Function

        ''' <summary>True when name.txt has a row whose first field is id.</summary>
        Private Function Holds(ByVal name As String, ByVal id As String) As Boolean
            For Each r As String() In Rows(name)
                If r(0) = id Then Return True
            Next
            Return False
        End Function

        ''' <summary>Keeps a row in name.txt.</summary>
        Private Sub Keep(ByVal name As String, ByVal ParamArray fields() As String)
            IO.File.AppendAllText(IO.Path.Combine(Folder, name & ".txt"), String.Join(";", fields) & Environment.NewLine)
        End Sub

        Public Sub Record(ByVal text As String)
            IO.File.AppendAllText(IO.Path.Combine(Folder, "calls.log"), text & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' The identification service's answer for a key card (cards.txt: card;company;product, blank for any;answer):
        ''' 1 (invalid) for a blocked card or a revoked permission, 2 (unknown) for a card the company does not know.
        ''' </summary>
        Public Function ValidateDataCarrier(ByVal companyId As String, ByVal cardId As String, ByVal productId As String) As Integer
            Record("ValidateDataCarrier " & companyId & " " & cardId & " " & productId)
            If Holds("blocked", cardId) OrElse Holds("revoked", cardId) Then Return 1
            For Each r As String() In Rows("cards")
                If r(0) = cardId AndAlso r(1) = companyId AndAlso (r(2) = "" OrElse r(2) = productId) Then Return CInt(r(3))
            Next
            Return 2
        End Function

        Public Sub BlockDataCarrier(ByVal companyId As String, ByVal cardId As String, ByVal from As Date, ByVal [until] As Date, ByVal reason As String)
            Record("BlockDataCarrier " & companyId & " " & cardId & " " & reason)
            Keep("blocked", cardId, companyId, from.ToString("yyyy-MM-dd"), [until].ToString("yyyy-MM-dd"), reason)
        End Sub

        Public Sub RevokePermission(ByVal permissionId As String, ByVal reason As String)
            Record("RevokePermission " & permissionId & " " & reason)
            Keep("revoked", permissionId, reason)
        End Sub

        ''' <summary>The open reservation's rows (reservations.txt); none once it is committed.</summary>
        Public Function GetReservation(ByVal number As String, ByVal isWebShop As Boolean) As List(Of String())
            Record("GetReservation " & number & If(isWebShop, " web shop", ""))
            Dim result As New List(Of String())
            If Holds("committed", number) Then Return result
            For Each r As String() In Rows("reservations")
                If r(0) = number AndAlso r(1) = If(isWebShop, "1", "0") Then result.Add(r)
            Next
            Return result
        End Function

        ''' <summary>The reservation is sold: it is no longer open; False when it is not open.</summary>
        Public Function CommitReservedOrder(ByVal number As String) As Boolean
            Record("CommitReservedOrder " & number)
            If Holds("committed", number) OrElse Not Holds("reservations", number) Then Return False
            Keep("committed", number)
            Return True
        End Function

        Public Sub UpdateBarcodeId(ByVal number As String, ByVal barcodeId As String)
            Record("UpdateBarcodeId " & number & " " & barcodeId)
            Keep("barcodes", number, barcodeId)
        End Sub

        ''' <summary>The transaction is paid: it is kept with the card that paid it.</summary>
        Public Sub CloseTransaction(ByVal companyId As String, ByVal shiftId As String, ByVal transactionId As String, ByVal amount As Decimal, ByVal cardId As String)
            Record("CloseTransaction " & companyId & " " & shiftId & " " & transactionId & " " & amount & " " & cardId)
            Keep("transactions", transactionId, companyId, shiftId, amount.ToString(Globalization.CultureInfo.InvariantCulture), cardId)
        End Sub

        ''' <summary>The sales service's unit price (prices.txt: product;price category;consumer category, blank for any;price); Nothing when it has none.</summary>
        Public Function UnitPrice(ByVal productId As String, ByVal priceCategoryId As String, ByVal consumerCategoryId As String) As Decimal?
            Record("SetProductUnitPrice " & productId & " " & priceCategoryId & " " & consumerCategoryId)
            For Each r As String() In Rows("prices")
                If r(0) = productId AndAlso r(1) = priceCategoryId AndAlso (r(2) = "" OrElse r(2) = consumerCategoryId) Then Return Decimal.Parse(r(3), Globalization.CultureInfo.InvariantCulture)
            Next
            Return Nothing
        End Function

        ''' <summary>The configuration service's notifications after that time (notifications.txt: id;time;language=text|…).</summary>
        Public Function GetNotifications(ByVal since As Date) As List(Of String())
            Record("GetNotification " & since.ToString("yyyy-MM-dd HH:mm:ss"))
            Dim result As New List(Of String())
            For Each r As String() In Rows("notifications")
                If Date.Parse(r(1), Globalization.CultureInfo.InvariantCulture) > since Then result.Add(r)
            Next
            Return result
        End Function
    End Class

End Namespace
