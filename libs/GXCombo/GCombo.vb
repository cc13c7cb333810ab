Imports System.ComponentModel
Imports Mono.Data.Sqlite

Namespace GXCombo

    ''' <summary>
    ''' A drop-down list filled from a database (DSN, the database file) and a query (SQL): it shows
    ''' ListField and answers BoundColumn, the code, as its Text.
    ''' </summary>
    Public Class GCombo
        Inherits ComboBox
        Implements ISupportInitialize

        Public Property DSN As String = ""
        Public Property SQL As String = ""
        Public Property BoundColumn As String = ""
        Public Property ListField As String = ""
        Public Property FontSize As Short
        Public Property Mask As String
        Public Property MaxLength As Short
        Public Property Tabul As Boolean
        Public Property TextProportion As Double
        Public Property UpperLower As Boolean
        Public Property VisibleText As Boolean

        Public Property GEnabled As Boolean
            Get
                Return Enabled
            End Get
            Set(ByVal value As Boolean)
                Enabled = value
            End Set
        End Property

        Public Property BoundText As String
            Get
                Throw New NotImplementedException()
            End Get
            Set(ByVal value As String)
                Throw New NotImplementedException()
            End Set
        End Property

        Public Sub GConnectClose()
            Throw New NotImplementedException()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
