Imports GBasic

Namespace GWGClient

    Public Class GWGCGlobal
        Private Shared _gwgc As GGWGClient

        Public ReadOnly Property GWGC As GGWGClient
            Get
                If _gwgc Is Nothing Then _gwgc = New GGWGClient
                Return _gwgc
            End Get
        End Property
    End Class

    ''' <summary>The link to the company's client database.</summary>
    Public Class GGWGClient
        ''' <summary>The client database is chosen when the switch dialog is used; nothing to open.</summary>
        Public Function Init() As Boolean
            Return True
        End Function

        ''' <summary>Lets the user choose the company's client database, and points its data source there.</summary>
        Public Sub ShowCommuteDB(ByVal companyCode As GBString)
            Dim dsn As New GDsn
            Using pick As New OpenFileDialog With {.Title = "Client database", .Filter = "Databases (*.mdb)|*.mdb"}
                If pick.ShowDialog() <> DialogResult.OK Then Exit Sub
                dsn.InitAccess(GGCLient.GGGCLient.DsnName(companyCode.Value), pick.FileName)
            End Using
            If dsn.AddNew(False) Then
                MsgBox("The client database is now " & dsn.AccessDBQ, MsgBoxStyle.Information)
            Else
                GUI.GErrorMessage.Display(New GBGlobal().GB.Error, True)
            End If
        End Sub
    End Class

End Namespace
