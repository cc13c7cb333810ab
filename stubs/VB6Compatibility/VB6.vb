' Stand-in for Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library, not on this
' machine): the members the forms use, LabelArray, Format and GetItemString.
Imports System.ComponentModel

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ''' <summary>VB6's Format: "nn" means minutes and "hh" the 24-hour clock.</summary>
        Public Function Format(ByVal expression As Object, Optional ByVal style As String = "") As String
            If TypeOf expression Is Date Then style = style.Replace("nn", "mm").Replace("hh", "HH")
            Return Strings.Format(expression, style)
        End Function

        Public Function GetItemString(ByVal list As ListBox, ByVal index As Integer) As String
            Return list.GetItemText(list.Items(index))
        End Function
    End Module

    ''' <summary>A VB6 control array of labels, indexed by the designer.</summary>
    Public Class LabelArray
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _items As New Dictionary(Of Short, Label)

        Public Sub New(ByVal container As IContainer)
            container?.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal label As Label, ByVal index As Short)
            _items(index) = label
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Short) As Label
            Get
                Return _items(index)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
