Imports C1.Win.C1TrueDBGrid
Imports GPLApplication

Namespace GUI

    Public Class GDeclaration
        Public Enum ETypeMessageBox
            ConfirmExitApplication
            EWanting
            YESNOCANCEL
            EmsgSupp
            TWarningQuestion
        End Enum

        Public Enum FieldIndex
            EMESSAGE = 1
        End Enum

        Public Enum EGGUIDglobalMessages
            EgcmdExit
            EgcmdEndWork
            EGGCancel
            EGGOK
            EGGSearch
            EGMcancel
            EGMcreate
            EGMcode
            EGMlabel
            EGMupdate
            EGMClose
            EGm_Good
            EGm_Unlock
            EGCancelSimple
            EGOpen
            EGcreate
            EGCreateFrom
            EGDelete
            EGHelp
            Update_Success
            TimeProcessing
            TimeInformation
            TitleCancel
            TimeDelete
            ECDOK
            ECDCancel
            MC_QUIT
            GMessageButtonCloseCancel
            GMessageButtonValidate
            GMessageButtonCreate
            GMessageButtonEraze
            EBTNCancel
            EBTNOpen
            ETitleDatabaseName
            EColumnTitleDatabase
        End Enum
    End Class

    ''' <summary>Hands out the one GGUI of the process.</summary>
    Public Class GUIGlobal
        Private Shared _gu As GGUI

        Public ReadOnly Property GU As GGUI
            Get
                If _gu Is Nothing Then _gu = New GGUI
                Return _gu
            End Get
        End Property
    End Class

    ''' <summary>The shared user-interface services: splash, about box, texts and pickers.</summary>
    Public Class GGUI
        Public ReadOnly Property Translator As New GTranslator

        Public Function Init() As Boolean
            Throw New NotImplementedException()
        End Function

        Public Sub ShowSplash(ByVal app As ApplicationEnum)
            Throw New NotImplementedException()
        End Sub

        Public Sub UnloadSplash()
            Throw New NotImplementedException()
        End Sub

        Public Sub ShowAbout(ByVal app As ApplicationEnum)
            Throw New NotImplementedException()
        End Sub

        Public Function IsFieldValid(ByVal condition As Boolean, ByVal lbl As Control) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Function IsPeriodFieldValid(ByVal startText As String, ByVal endText As String, ByVal lblStart As Control, ByVal lblEnd As Control) As Boolean
            Throw New NotImplementedException()
        End Function

        Public Shared Function ShowFolders(ByVal title As String, ByVal startPath As String) As String
            Throw New NotImplementedException()
        End Function

        Public Shared Sub PicBrowser(ByRef fileName As String)
            Throw New NotImplementedException()
        End Sub

        Public Shared Function ShowAndSaveRemovableDiskDrive() As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

    Public Class GTranslator
        Public Function GetGlobalMessage(ByVal id As GDeclaration.EGGUIDglobalMessages) As String
            Throw New NotImplementedException()
        End Function

        ''' <summary>The text without its "&amp;" accelerator marks.</summary>
        Public Function GetCleanMessage(ByVal text As String) As String
            Return Replace(Replace(Replace(text, "&&", Chr(0)), "&", ""), Chr(0), "&")
        End Function
    End Class

    Public Class GMessageBox
        Public Shared Function Display(ByVal kind As GDeclaration.ETypeMessageBox) As MsgBoxResult
            Throw New NotImplementedException()
        End Function

        Public Shared Function Question(ByVal msg As String, ByVal title As String, ByVal style As MsgBoxStyle) As MsgBoxResult
            Return MsgBox(msg, style Or MsgBoxStyle.Question, title)
        End Function

        Public Shared Sub Information(ByVal msg As String, ByVal title As String)
            MsgBox(msg, MsgBoxStyle.Information, title)
        End Sub

        Public Shared Sub Exclamation(ByVal msg As String, ByVal title As String)
            MsgBox(msg, MsgBoxStyle.Exclamation, title)
        End Sub
    End Class

    Public Class GErrorMessage
        ''' <summary>Shows a library's error object in a message box.</summary>
        Public Shared Sub Display(ByVal err As Object, ByVal flag As Boolean, Optional ByVal s1 As String = "", Optional ByVal s2 As String = "", Optional ByVal owner As Object = Nothing)
            Dim e As GBasic.GError = TryCast(err, GBasic.GError)
            Dim text As String = If(e Is Nothing, CStr(err), e.ToString())
            If s1 <> "" Then text = s1 & vbCrLf & text
            MsgBox(text, If(e IsNot Nothing AndAlso e.Level = GBasic.GDeclaration.EErrorLevel.ERROR_SEVERE, MsgBoxStyle.Critical, MsgBoxStyle.Exclamation), If(s2 = "", "Error", s2))
        End Sub

        Public Shared Sub DisplaySingleMessage(ByVal message As String)
            MsgBox(message, MsgBoxStyle.Exclamation)
        End Sub
    End Class

    Public Class GForm
        Public Property Frm As Form

        Public Sub CenterScreen()
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            Frm.Location = New Point(area.Left + (area.Width - Frm.Width) \ 2, area.Top + (area.Height - Frm.Height) \ 2)
        End Sub

        ''' <summary>The caption: the program's title, then the company and the user.</summary>
        Public Sub Title(ByVal app As ApplicationEnum, ByVal companyName As String, ByVal userText As String, ByVal extra As String)
            Dim parts As New List(Of String) From {New GGPLApplication().GetApplicationTitle(app)}
            For Each p As String In {companyName, userText, extra}
                If p <> "" Then parts.Add(p)
            Next
            Frm.Text = String.Join(" - ", parts)
        End Sub
    End Class

    Public Class GStatusBar
        Public Enum EIcon
            Normal = 1
            ProgressBar = 2
        End Enum

        Private ReadOnly _bar As StatusBar

        Public Sub New(ByVal bar As StatusBar)
            _bar = bar
        End Sub

        Public Sub State(ByVal mode As Integer, ByVal text As String)
            If _bar.ShowPanels AndAlso _bar.Panels.Count > 0 Then _bar.Panels(0).Text = text Else _bar.Text = text
            _bar.Refresh()
        End Sub
    End Class

    ''' <summary>The password dialog.</summary>
    Public Class GPassword
        Public Property Login As String = ""
        Public Property Password As String = ""
        Public Property Newpassword As String = ""
        Public Property Changed As Boolean
        Public Property canceled As Boolean

        Public Sub Ask(ByVal allowChange As Boolean, ByVal title As String)
            Throw New NotImplementedException()
        End Sub

        Public Sub AskWithLogin(ByVal allowChange As Boolean, ByVal title As String)
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class GTDBGrid
        Public Shared Sub SetStandardStyle(ByVal grid As C1TrueDBGrid, ByVal flag As Boolean)
            Throw New NotImplementedException()
        End Sub

        Public Shared Sub SetFlatStyle(ByVal grid As C1TrueDBGrid)
            Throw New NotImplementedException()
        End Sub
    End Class

    ''' <summary>A 2-D table, 0-based, bound to a grid; unset cells read as DBNull.</summary>
    Public Class GXArray
        Public Sub [ReDim](ByVal row0 As Integer, ByVal rowN As Integer, ByVal col0 As Integer, ByVal colN As Integer)
            Throw New NotImplementedException()
        End Sub

        Public Property Value(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Throw New NotImplementedException()
            End Get
            Set(ByVal v As Object)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Function UpperBound(ByVal dimension As Integer) As Integer
            Throw New NotImplementedException()
        End Function

        Public Property NumberOfRows As Integer
            Get
                Throw New NotImplementedException()
            End Get
            Set(ByVal v As Integer)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Sub AddColumn(ByVal type As System.Type, ByVal count As Integer)
            Throw New NotImplementedException()
        End Sub

        Public Sub Delete(ByVal dimension As Integer, ByVal index As Integer)
            Throw New NotImplementedException()
        End Sub

        Public Sub BindToGrid(ByVal grid As C1TrueDBGrid)
            Throw New NotImplementedException()
        End Sub
    End Class

    Public Class GCollectionGXArray
        Private ReadOnly _items As New Dictionary(Of String, GXArray)

        Public Sub Add(ByVal item As GXArray, ByVal key As String, Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing)
            _items.Add(key, item)
        End Sub

        Public Function ExistItem(ByVal key As String) As Boolean
            Return _items.ContainsKey(key)
        End Function

        Default Public ReadOnly Property Item(ByVal key As Object) As GXArray
            Get
                Return _items(CStr(key))
            End Get
        End Property
    End Class

    ''' <summary>A report: its file, formulas and parameters; Action = 1 shows it.</summary>
    Public Class GReportDoc
        Public Property ReportFileName As String = ""
        Public Property WindowTitle As String = ""
        Public Property ReportTitle As String = ""
        Public Property Connect As String = ""
        Private ReadOnly _formulas As New Dictionary(Of Integer, String)
        Private ReadOnly _parameters As New Dictionary(Of Integer, String)

        Public Property Formulas(ByVal index As Integer) As String
            Get
                Return If(_formulas.ContainsKey(index), _formulas(index), "")
            End Get
            Set(ByVal v As String)
                _formulas(index) = v
            End Set
        End Property

        Public Property ParameterFields(ByVal index As Integer) As String
            Get
                Return If(_parameters.ContainsKey(index), _parameters(index), "")
            End Get
            Set(ByVal v As String)
                _parameters(index) = v
            End Set
        End Property

        Public Property Action As Integer
            Get
                Return 0
            End Get
            Set(ByVal v As Integer)
                Throw New NotImplementedException()
            End Set
        End Property
    End Class

End Namespace
