' Shows the databases available to the current company in a grid and opens the configuration
' dialog for the selected one. On load, InitGrid sets up the columns, LoadList fills a dictionary
' of descriptors keyed by database id and copies each one into a row of X, which is bound to the
' grid, and LoadMessage sets the captions. The hidden CID column links the selected row back to
' its dictionary entry. UpdateContext uses that link to enable Open only for a database that has a
' DSN, and cmdOpen_Click uses it to open that database and then rewrite its row.
Option Strict Off
Option Explicit On

Imports GBasic.GDeclaration
Imports GData.GDeclaration
Imports GAdmin.GDeclaration
Imports GUI.GDeclaration

Public Class frmDatabaseList
   ''' <summary>
   ''' X holds the grid's data: one row per database, with columns indexed by the constants below.
   ''' </summary>
   Dim X As New GUI.GXArray

   ''' <summary>
   ''' These are column indexes shared by X and TDBGrid, and NBCOL is their count, used to size X.
   ''' </summary>
   Private Const CID As Integer = 0
   Private Const CLABEL As Integer = 1
   Private Const CBTYPE As Integer = 2
   Private Const CLOCATION As Integer = 3
   Private Const NBCOL As Integer = 4

   ''' <summary>
   ''' This is set after the first accepted password, so later opens on this form instance skip the
   ''' prompt.
   ''' </summary>
   Private isPasswordOK As Boolean = False

   Private Enum EfrmDatabaseList
      ETitle
      ECLocation
   End Enum

   ''' <summary>
   ''' Pairs a database id with the configurator that supplies its DSN, plus the create mode, the
   ''' access-location flag and the backup key that Open passes to the config dialog.
   ''' </summary>
   Private Class DatabaseDescriptor
      'note Databases list based on databases in the original configurator
      '     The list contains only database of this configurator which are
      '     available "for this company"

      Private CreateMode As EDBCreateMode
      Private AllowChangeAccessLocation As Boolean
      ''' <summary>
      ''' Filled from the "Backup" config section before the dialog and written back after it.
      ''' </summary>
      Private BackupLocation As New GBasic.GBString
      Private BackupContent As EBackupContent

      Public id As EDatabaseDescriptor
      Public configurator As GBasic.IDatabaseConfigurator

      Public Sub New(ByVal id As EDatabaseDescriptor, ByVal configurator As GBasic.IDatabaseConfigurator, ByVal AllowChangeAccessLocation As Boolean, ByVal CreateMode As EDBCreateMode, ByVal BackupContent As EBackupContent)
         MyBase.New()

         Me.id = id
         Me.configurator = configurator
         Me.CreateMode = CreateMode
         Me.AllowChangeAccessLocation = AllowChangeAccessLocation
         Me.BackupContent = BackupContent
      End Sub

      Public ReadOnly Property Label() As String
         Get
            Return GDataGDGlobal_definst.GD.FindMsgDatabaseDescriptor(id)
         End Get
      End Property

      Public ReadOnly Property BaseType() As GBasic.GDeclaration.EDBDriverType
         Get
            Dim dsn As GBasic.GDsn

            ' The DSN is looked up again on every read, using the current company's code, so the
            ' value tracks changes made in the dialog.
            dsn = configurator.GetDSN(UI.Company.Code.Value)
            If Not dsn Is Nothing Then
               Return dsn.Type
            Else
               Return EDBDriverType.NONE
            End If
         End Get
      End Property

      ''' <summary>
      ''' For Access this is the database file field; for SQL Server it is "server (database)", so
      ''' server SRV with database SHOP gives "SRV (SHOP)". Any other type, or no DSN, gives an
      ''' empty string.
      ''' </summary>
      Public ReadOnly Property Location() As String
         Get
            Dim dsn As GBasic.GDsn

            dsn = configurator.GetDSN(UI.Company.Code.Value)
            If Not dsn Is Nothing Then
               Select Case dsn.Type
                  Case EDBDriverType.ACCESS
                     Return dsn.AccessDBQ
                  Case EDBDriverType.SQLSERVER
                     Return String.Format("{0} ({1})", dsn.SQLServer, dsn.SQLDatabase)
               End Select
            End If

            Return ""
         End Get
      End Property

      ''' <summary>
      ''' The read must come before the dialog so the dialog starts from the last stored backup
      ''' location. Whatever value BackupLocation holds afterwards is saved under the same
      ''' BackupContent key.
      ''' </summary>
      Public Sub Open()
         'retreive last backup
         Config.ReadString("Backup", BackupContent.ToString, "", BackupLocation.Value, False)
         'note here I do not pass the restore content to simplify the process
         GAdminGAdminGlobal_definst.GADM.ShowDBConfig(id, GGlobal.UI.Company.Code, configurator, CreateMode, AllowChangeAccessLocation, Label, BackupLocation)
         'save last backup
         GGlobal.Config.WriteString("Backup", BackupContent.ToString, BackupLocation.Value)
      End Sub
   End Class

   ''' <summary>
   ''' Dictionary.Add throws on a duplicate key, so each id may be added only once per load.
   ''' </summary>
   Private list As New Dictionary(Of EDatabaseDescriptor, DatabaseDescriptor)

   Private Sub LoadList()
      Dim CreateMode As EDBCreateMode
      Dim i As Integer

      ' Cash desk type code 1 gives demo mode and any other code gives creation mode; every
      ' descriptor gets the same mode.
      CreateMode = IIf(UI.CashDesk.TypeCodeIs(1), EDBCreateMode.DEMO_DB, EDBCreateMode.DB_CREATION)

      ' Clearing first keeps a repeated LoadList from hitting duplicate keys.
      list.Clear()

      AddDatabase(New DatabaseDescriptor(EDatabaseDescriptor.GDTA_DB, GDta.GGDta.GetDatabaseConfigurator, False, CreateMode, EBackupContent.GDTA_DB))
      AddDatabase(New DatabaseDescriptor(EDatabaseDescriptor.GSTOCK_DB, GStock.GGStock.GetDatabaseConfigurator, False, CreateMode, EBackupContent.GSTOCK_DB))

      ' The client database is the only entry built with AllowChangeAccessLocation set to True.
      AddDatabase(New DatabaseDescriptor(EDatabaseDescriptor.GGCLIENT_DB, GGCLientGGCGlobal_definst.GGC, True, CreateMode, EBackupContent.GGCLIENT_DB))
      AddDatabase(New DatabaseDescriptor(EDatabaseDescriptor.GSALE_DB, GSaleGSLGlobal_definst.GSL, False, CreateMode, EBackupContent.GSALE_DB))

      ' Cash desk type code 5 adds three more databases to the four that are always listed.
      If UI.CashDesk.TypeCodeIs(5) Then
         AddDatabase(New DatabaseDescriptor(EDatabaseDescriptor.GRENT_DB, GGRentalGRentGlobal_definst.GRent, False, CreateMode, EBackupContent.GRENT_DB))
         AddDatabase(New DatabaseDescriptor(EDatabaseDescriptor.GACCOUNT_DB, GAccountGAGlobal_definst.GA, False, CreateMode, EBackupContent.GACCOUNT_DB))
         AddDatabase(New DatabaseDescriptor(EDatabaseDescriptor.GINVOICING_DB, GInvoicingGIGlobal_definst.GI, False, CreateMode, EBackupContent.GINVOICING_DB))
      End If

      ' X is sized to one row per descriptor; since four are always added, there are at least four
      ' rows.
      X.Redim(0, list.Count - 1, 0, NBCOL - 1)

      X.BindToGrid(TDBGrid)

      'Fill information grid
      i = 0
      ' Rows follow the dictionary's enumeration order, and i is the row index that InitRow
      ' writes.
      For Each o As DatabaseDescriptor In list.Values
         InitRow(o, i)
         i += 1
      Next

      UpdateContext()
   End Sub

   Private Sub LoadMessage()
      Dim t As GUI.GTranslator

      Me.Text = GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADfrmDatabaseList, EfrmDatabaseList.ETitle)
      t = GUIGUIGlobal_definst.GU.Translator

      cmdCancel.Text = t.GetGlobalMessage(EGGUIDglobalMessages.EBTNCancel)
      cmdOpen.Text = t.GetGlobalMessage(EGGUIDglobalMessages.EBTNOpen)

      TDBGrid.Columns(CLABEL).Caption = t.GetCleanMessage(t.GetGlobalMessage(EGGUIDglobalMessages.ETitleDatabaseName))
      TDBGrid.Columns(CBTYPE).Caption = t.GetCleanMessage(t.GetGlobalMessage(EGGUIDglobalMessages.EColumnTitleDatabase))
      TDBGrid.Columns(CLOCATION).Caption = t.GetCleanMessage(GGlobal.MMessage.FindMessage(EUIAdminDomain.EUIADfrmDatabaseList, EfrmDatabaseList.ECLocation))
      t = Nothing
   End Sub

   Private Sub AddDatabase(ByVal db As DatabaseDescriptor)
      list.Add(db.id, db)
   End Sub

   ''' <summary>
   ''' InitGrid must run before LoadList so the type value items exist when the rows are bound.
   ''' </summary>
   Private Sub frmDatabaseList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      InitGrid()
      LoadList()
      LoadMessage()

      UpdateContext()
   End Sub

   Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
      Me.Close()
   End Sub

   Private Sub InitRow(ByVal db As DatabaseDescriptor, ByVal row As Integer)
      X.Value(row, CLABEL) = db.Label
      ' UpdateContext and cmdOpen_Click read this integer back from the grid text and convert it
      ' to the enum key.
      X.Value(row, CID) = CInt(db.id)
      ' The type is stored as the integer's string so the CBTYPE value items can translate it.
      ' BaseType returns NONE when there is no DSN.
      X.Value(row, CBTYPE) = CInt(db.BaseType).ToString
      X.Value(row, CLOCATION) = db.Location
   End Sub

   Private Sub InitGrid()
      GUI.GTDBGrid.SetStandardStyle(TDBGrid, False)

      With TDBGrid
         .AllowUpdate = False

         ' CID only carries the dictionary key, so it is hidden.
         .Splits(0).DisplayColumns(CID).Visible = False
         .Splits(0).DisplayColumns(CLABEL).AllowSizing = True
         .Splits(0).DisplayColumns(CLABEL).Width = 250
         .Splits(0).DisplayColumns(CLABEL).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
         .Splits(0).DisplayColumns(CLABEL).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center

         'note before setting style, states must be translated
         .Splits(0).DisplayColumns(CBTYPE).Width = 100
         .Splits(0).DisplayColumns(CBTYPE).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
         .Splits(0).DisplayColumns(CBTYPE).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
         ' With Translate on, a cell whose text matches a ValueItem's Value shows that item's
         ' DisplayValue instead; for example, the ACCESS integer string shows "MS Access".
         .Columns(CBTYPE).ValueItems.Translate = True
         .Splits(0).DisplayColumns(CLOCATION).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
         .Splits(0).DisplayColumns(CLOCATION).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center


         Dim item As C1.Win.C1TrueDBGrid.ValueItem

         item = New C1.Win.C1TrueDBGrid.ValueItem
         item.Value = CInt(EDBDriverType.ACCESS).ToString
         item.DisplayValue = "MS Access"
         TDBGrid.Columns(CBTYPE).ValueItems.Values.Add(item)

         item = New C1.Win.C1TrueDBGrid.ValueItem
         item.Value = CInt(EDBDriverType.SQLSERVER).ToString
         item.DisplayValue = "SQL Server"
         TDBGrid.Columns(CBTYPE).ValueItems.Values.Add(item)

         item = New C1.Win.C1TrueDBGrid.ValueItem
         ' The NONE entry matches BaseType's fallback for a database with no DSN, so that cell shows
         ' blank.
         item.Value = CInt(EDBDriverType.NONE).ToString
         item.DisplayValue = ""
         TDBGrid.Columns(CBTYPE).ValueItems.Values.Add(item)
      End With
   End Sub

   Private Sub UpdateContext()
      ' Open is enabled only when there are rows and the selected database has a DSN for the
      ' current company. A database with no DSN leaves the button disabled, which also blocks
      ' double-click.
      cmdOpen.Enabled = list.Count > 0 AndAlso list(CType(TDBGrid.Columns(CID).Text.Trim, EDatabaseDescriptor)).configurator.GetDSN(UI.Company.Code.Value) IsNot Nothing
   End Sub

   Private Sub TDBGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDBGrid.DoubleClick
      ' Double-click goes through the same enable check as the button.
      If cmdOpen.Enabled Then cmdOpen.PerformClick()
   End Sub

   Private Sub TDBGrid_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid.RowColChange
      UpdateContext()
   End Sub

   Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
      Dim o As DatabaseDescriptor

      ' A refused password leaves the flag False, so the next click asks again.
      If Not isPasswordOK Then
         If UI.AskPasswordOK() Then
            isPasswordOK = True
         Else
            Exit Sub
         End If
      End If

      ' The hidden CID column holds the database id as an integer string, which maps back to the
      ' dictionary key.
      o = list(CType(TDBGrid.Columns(CID).Text.Trim, EDatabaseDescriptor))
      o.Open()
      ' Bookmark is the current row. Rewriting it shows the type and location as they are after
      ' the dialog.
      InitRow(o, TDBGrid.Bookmark)
   End Sub
End Class
