Imports System.ComponentModel

Namespace GXMask

    ''' <summary>A text box with an optional input mask ("#" a digit), a password character and upper-case input.</summary>
    Public Class GMask
        Inherits UserControl
        Implements ISupportInitialize

        Public Event Change(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' The inner box fills the control and holds every value; the properties below only
        ''' translate to and from it, so the UserControl itself keeps no text or mask of its own.
        ''' </summary>
        Private ReadOnly _box As New MaskedTextBox With {.Dock = DockStyle.Fill}

        Public Sub New()
            Controls.Add(_box)
            ' The box's TextChanged is raised again as Change with this control as sender, so
            ' handlers see the GMask and not the inner MaskedTextBox.
            AddHandler _box.TextChanged, AddressOf BoxTextChanged
            AddHandler _box.KeyPress, AddressOf BoxKeyPress
        End Sub

        Private Sub BoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Change(Me, e)
        End Sub

        Private Sub BoxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            ' Changing KeyChar in KeyPress replaces the typed character before the box takes it,
            ' so with UpperLower False a typed "a" arrives as "A"; text that is pasted or set
            ' through Text does not pass through KeyPress and keeps its case.
            If Not UpperLower Then e.KeyChar = Char.ToUpper(e.KeyChar)
        End Sub

        Public Property Mask As String
            Get
                ' The box holds the mask in MaskedTextBox syntax, where "0" is a required digit; a
                ' mask set as "##/##" is stored as "00/00" and reads back as "##/##", and a "0"
                ' written in the mask given also reads back as "#".
                Return _box.Mask.Replace("0", "#")
            End Get
            Set(ByVal value As String)
                ' Nothing is stored as an empty mask, which leaves the box without a mask.
                _box.Mask = If(value, "").Replace("#", "0")
            End Set
        End Property

        <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return _box.Text
            End Get
            Set(ByVal value As String)
                _box.Text = value
            End Set
        End Property

        Public Shadows Property BorderStyle As Short
            Get
                Return CShort(_box.BorderStyle)
            End Get
            Set(ByVal value As Short)
                ' Only 0 removes the border and any other value gives a 3D border; the getter
                ' returns the enum's own number, so after setting 1 this reads back 2, the value
                ' of Fixed3D.
                _box.BorderStyle = If(value = 0, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.Fixed3D)
            End Set
        End Property

        Public Property FontBold As Boolean
            Get
                Return Font.Bold
            End Get
            Set(ByVal value As Boolean)
                ' The new style replaces the whole style, so True gives bold alone and drops
                ' italic or underline, and False drops them too.
                Font = New Font(Font, If(value, FontStyle.Bold, FontStyle.Regular))
            End Set
        End Property

        Public Property FontSize As Short
            Get
                Return CShort(Font.Size)
            End Get
            Set(ByVal value As Short)
                ' Zero or a negative size is ignored; the getter rounds the point size to a whole
                ' number, so 8.25 reads back as 8.
                If value > 0 Then Font = New Font(Font.FontFamily, value, Font.Style)
            End Set
        End Property

        ''' <summary>Enables the box and greys it when disabled.</summary>
        Public Property GEnabled As Boolean
            Get
                Return _box.Enabled
            End Get
            Set(ByVal value As Boolean)
                _box.Enabled = value
                ' The back colour follows the state so that a disabled box shows grey.
                _box.BackColor = If(value, SystemColors.Window, SystemColors.Control)
            End Set
        End Property

        Public Property MaxLength As Short
            Get
                ' Math.Min keeps CShort from overflowing when the box's MaxLength is larger than a
                ' Short can hold.
                Return CShort(Math.Min(_box.MaxLength, Short.MaxValue))
            End Get
            Set(ByVal value As Short)
                ' Zero or a negative value leaves the current limit unchanged.
                If value > 0 Then _box.MaxLength = value
            End Set
        End Property

        Public Property PasswordChar As String
            Get
                ' Chr(0) in the box means no password character, and it reads here as an empty
                ' string.
                Return If(_box.PasswordChar = Chr(0), "", CStr(_box.PasswordChar))
            End Get
            Set(ByVal value As String)
                ' Only the first character is used, so "ab" masks the input with "a".
                _box.PasswordChar = If(String.IsNullOrEmpty(value), Chr(0), value(0))
            End Set
        End Property

        Public Property PromptInclude As Boolean
            Get
                ' Any text format other than prompts and literals together reads as False.
                Return _box.TextMaskFormat = MaskFormat.IncludePromptAndLiterals
            End Get
            Set(ByVal value As Boolean)
                ' True makes Text include both the prompt characters and the literals; False keeps
                ' the literals and leaves the prompts out.
                _box.TextMaskFormat = If(value, MaskFormat.IncludePromptAndLiterals, MaskFormat.IncludeLiterals)
            End Set
        End Property

        ''' <summary>True keeps upper and lower case as typed; False turns the input to upper case.</summary>
        Public Property UpperLower As Boolean

        ''' <summary>
        ''' Focus goes to the inner box, because that is where the typing happens.
        ''' </summary>
        Public Shadows Sub Focus()
            _box.Focus()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
