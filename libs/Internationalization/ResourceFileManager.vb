Namespace Skidata.Internationalization

    ''' <summary>The program's resource files; disposed when the program ends.</summary>
    Public Class ResourceFileManager
        Implements IDisposable

        Private Shared _instance As ResourceFileManager

        Public Shared ReadOnly Property MyInstance As ResourceFileManager
            Get
                If _instance Is Nothing Then _instance = New ResourceFileManager
                Return _instance
            End Get
        End Property

        ''' <summary>
        ''' The instance is made on first read of MyInstance; Dispose only clears the shared
        ''' reference, so the next read makes a new instance.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            _instance = Nothing
        End Sub
    End Class

End Namespace
