Imports System.IO

Namespace GBasic

    ''' <summary>
    ''' Holds one file path and splits it into folder, name and name without extension. Both "\" and
    ''' "/" count as separators, and whichever comes last is used.
    ''' </summary>
    Public Class GBasicFile
        Public Property Path As String = ""

        Public Function IsAccessible(ByVal report As Boolean) As Boolean
            Try
                ' The file is opened for reading while others may still read and write it, so a
                ' file that another process holds open still counts as accessible. The Using block
                ' closes the stream at once.
                Using f As New FileStream(Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                End Using
                Return True
            Catch ex As Exception
                ' Any failure, such as a missing file or denied access, is stored in the shared
                ' error with the path as Info. This happens whatever report is.
                Call New GBGlobal().GB.Error.InitWithString(ex.Message, GDeclaration.EErrorLevel.ELError, "GBasicFile", "IsAccessible", Path, "", 0, "")
                Return False
            End Try
        End Function

        Public Function GetDirPath() As String
            ' Max takes the later of the two separators. For example, "C:\a/b.txt" gives p=4 and
            ' returns "C:\a". With no separator p is -1 and the result is "".
            Dim p As Integer = Math.Max(Path.LastIndexOf("\"c), Path.LastIndexOf("/"c))
            Return If(p < 0, "", Path.Substring(0, p))
        End Function

        Public Function GetName() As String
            ' With no separator LastIndexOf gives -1, so the +1 makes the start 0 and the whole
            ' path is the name. A path that ends in a separator gives "".
            Return Path.Substring(Math.Max(Path.LastIndexOf("\"c), Path.LastIndexOf("/"c)) + 1)
        End Function

        Public Function GetPrefix() As String
            Dim n As String = GetName()
            ' Only the last dot is cut: "data.tar.gz" gives "data.tar", "README" stays whole, and
            ' ".ini" gives "".
            Dim p As Integer = n.LastIndexOf("."c)
            Return If(p < 0, n, n.Substring(0, p))
        End Function
    End Class

    ''' <summary>Walks the subfolders of Root.</summary>
    Public Class GDirectory
        Public Property Root As String = ""
        Private _subDirs As String()
        Private _next As Integer

        ''' <summary>
        ''' This call takes a fresh listing of Root and resets the cursor, so calling it again
        ''' restarts the walk. It must come before FindNextSubDirectory.
        ''' </summary>
        Public Function FindFirstSubDirectory(ByRef subDir As String) As Boolean
            ' A missing Root gives an empty list, so the walk returns False at once instead of
            ' throwing.
            _subDirs = If(Directory.Exists(Root), Directory.GetDirectories(Root), New String() {})
            ' Case-blind sorting gives a fixed walk order, whatever order the file system returns.
            Array.Sort(_subDirs, StringComparer.OrdinalIgnoreCase)
            _next = 0
            Return FindNextSubDirectory(subDir)
        End Function

        Public Function FindNextSubDirectory(ByRef subDir As String) As Boolean
            ' Before any FindFirstSubDirectory call _subDirs is Nothing, so this returns False.
            ' Whenever it returns False, subDir is left as it was.
            If _subDirs Is Nothing OrElse _next >= _subDirs.Length Then Return False
            subDir = _subDirs(_next)
            _next += 1
            Return True
        End Function
    End Class

    Public Class GDrive
        Public Property Value As String = ""

        Public ReadOnly Property IsRemote As Boolean
            Get
                ' Only network paths starting with "\\" or "//" count as remote. A drive letter is
                ' never reported as remote here.
                Return Value.StartsWith("\\") OrElse Value.StartsWith("//")
            End Get
        End Property

        ''' <summary>A network path is remote; a path whose root exists is on a fixed disk.</summary>
        Public ReadOnly Property DriveType As GDeclaration.EDriveType
            Get
                If IsRemote Then Return GDeclaration.EDriveType.DTREMOTE
                ' "C:\data" gives the root "C:". A relative path such as "data\x" gets "" from
                ' GetPathRoot and so ends as DTUNKNOWN.
                Dim root As String = If(Value.Length >= 2 AndAlso Value(1) = ":"c, Value.Substring(0, 2) & "", Path.GetPathRoot(Value))
                ' Only DTREMOTE, DTFIXED or DTUNKNOWN can come out of this property. DTREMOVABLE
                ' and DTCDROM are never returned.
                Return If(root <> "" AndAlso Directory.Exists(root), GDeclaration.EDriveType.DTFIXED, GDeclaration.EDriveType.DTUNKNOWN)
            End Get
        End Property
    End Class

    ''' <summary>A 1-based collection of strings, optionally keyed.</summary>
    Public Class GCollectionString
        Implements IEnumerable

        ''' <summary>
        ''' This is a Visual Basic Collection. Positions start at 1, key lookups ignore case, and
        ''' adding a key that is already present throws ArgumentException.
        ''' </summary>
        Private ReadOnly _items As New Microsoft.VisualBasic.Collection

        Public Sub Add(ByVal item As String, Optional ByVal key As String = Nothing, Optional ByVal before As Object = Nothing, Optional ByVal after As Object = Nothing)
            _items.Add(item, key, before, after)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        ''' <summary>
        ''' index may be an Integer position counted from 1 or a String key. An unknown key or a
        ''' position out of range throws.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Object) As String
            Get
                Return CStr(_items(index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' Each pair is keyed by its own Key, so Item(key) returns the whole pair and callers take
    ''' .Value from it. A duplicate key makes Add throw ArgumentException.
    ''' </summary>
    Public Class GGenericCollection(Of T)
        Inherits Collections.ObjectModel.KeyedCollection(Of String, KeyValuePair(Of String, T))

        Protected Overrides Function GetKeyForItem(ByVal item As KeyValuePair(Of String, T)) As String
            Return item.Key
        End Function

        ''' <summary>
        ''' The value comes first and the key second, the opposite of the KeyValuePair constructor.
        ''' </summary>
        Public Overloads Sub Add(ByVal item As T, ByVal key As String)
            MyBase.Add(New KeyValuePair(Of String, T)(key, item))
        End Sub
    End Class

    Public Class GItem
        Public Property Code As String
        Public Property Suffix As String
    End Class

    Public Class GItemList
        Inherits List(Of GItem)
    End Class

    ''' <summary>
    ''' Both values are set only by the constructor and cannot change afterwards.
    ''' </summary>
    Public Class GCodeAndCompany
        Public ReadOnly Property Code As String
        Public ReadOnly Property CompanyCode As String

        Public Sub New(ByVal code As String, ByVal companyCode As String)
            Me.Code = code
            Me.CompanyCode = companyCode
        End Sub
    End Class

End Namespace
