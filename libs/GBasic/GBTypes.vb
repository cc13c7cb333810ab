Imports System.Globalization

Namespace GBasic

    ''' <summary>String value with its SQL forms.</summary>
    Public Class GBString
        Public Property Value As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal value As Object)
            ' Database Null and Nothing both become "", so Value is never Nothing after this
            ' constructor.
            Me.Value = If(IsDBNull(value) OrElse value Is Nothing, "", CStr(value))
        End Sub

        Public Function VBtoSQL() As String
            ' Quotes the text for SQL by doubling single quotes: it's gives 'it''s'.
            Return "'" & Replace(Value, "'", "''") & "'"
        End Function

        Public Function VBtoSQLEgal() As String
            ' Example: Value A gives ='A'.
            Return "=" & VBtoSQL()
        End Function

        Public Shared Function VBtoSQLEgal(ByVal value As String) As String
            Return New GBString(value).VBtoSQLEgal()
        End Function

        ''' <summary>Sets Value from a database value (or a DAO field); Null gives "".</summary>
        Public Sub SQLToVB(ByVal dbValue As Object)
            ' A DAO field is unwrapped to its value first, so either rs.Fields(...) or its Value
            ' can be passed.
            If TypeOf dbValue Is DAO.Field Then dbValue = DirectCast(dbValue, DAO.Field).Value
            Value = ConvertFromSQL(dbValue)
        End Sub

        Public Shared Function ConvertFromSQL(ByVal dbValue As Object) As String
            If dbValue Is Nothing OrElse IsDBNull(dbValue) Then Return ""
            Return CStr(dbValue)
        End Function

        Public Function VBtoCR() As String
            ' Doubles quotes like VBtoSQL but adds no surrounding quotes.
            Return Replace(Value, "'", "''")
        End Function

        ''' <summary>Splits Value at the first separator; without one, left is the whole text.</summary>
        Public Sub Separate(ByVal separator As String, ByRef leftPart As String, ByRef rightPart As String, ByVal compare As CompareMethod)
            ' InStr is 1-based: Value "ab:cd" with ":" gives p = 3, left "ab" and right "cd";
            ' compare chooses whether case matters in the search.
            Dim p As Integer = InStr(1, Value, separator, compare)
            If p = 0 Then
                leftPart = Value
                rightPart = ""
            Else
                leftPart = Left(Value, p - 1)
                rightPart = Mid(Value, p + Len(separator))
            End If
        End Sub

        Public Overrides Function ToString() As String
            Return Value
        End Function
    End Class

    ''' <summary>Date value with a null state. SQL dates are 'yyyy-MM-dd[ HH:mm:ss]', which SQLite compares in order.</summary>
    Public Class GBDate
        Private _value As Date
        ''' <summary>
        ''' True until Value is set; the Value setter clears it and SetDateNull sets it again.
        ''' </summary>
        Private _null As Boolean = True

        Public Sub New()
        End Sub

        Public Sub New(ByVal value As Date)
            Me.Value = value
        End Sub

        Public Property Value As Date
            Get
                Return _value
            End Get
            Set(ByVal v As Date)
                _value = v
                _null = False
            End Set
        End Property

        Public Function DateIsNull() As Boolean
            Return _null
        End Function

        Public Sub SetDateNull()
            ' Date's default value stays in _value while the date is null.
            _value = Nothing
            _null = True
        End Sub

        Public Sub SQLToVB(ByVal dbValue As Object)
            ' An empty string also counts as null; other text goes through CDate, which reads it
            ' by the current culture.
            If dbValue Is Nothing OrElse IsDBNull(dbValue) OrElse CStr(dbValue) = "" Then
                SetDateNull()
            Else
                Value = CDate(dbValue)
            End If
        End Sub

        Public Function DateVBtoSQL(Optional ByVal baseType As Object = Nothing) As String
            ' Null gives the bare SQL keyword NULL, without quotes.
            If _null Then Return "NULL"
            Return "'" & _value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "'"
        End Function

        Public Function DateTimeVBtoSQL(Optional ByVal baseType As Object = Nothing) As String
            If _null Then Return "NULL"
            Return "'" & _value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>Day text that fits the mask ##/##/####.</summary>
        Public Function DateFormatString() As String
            Return _value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        End Function

        Public Function DateTimeFormatString() As String
            Return _value.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        Public Function DateFormatStringRevDB() As String
            Return _value.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
        End Function

        Public Function IsEgalTo(ByVal other As GBDate) As Boolean
            ' Compares the day only, while the other comparisons include the time of day; none of
            ' them looks at the null state, so a null date compares as Date's default value.
            Return _value.Date = other.Value.Date
        End Function

        Public Function IsInfTo(ByVal other As GBDate) As Boolean
            Return _value < other.Value
        End Function

        Public Function IsSupTo(ByVal other As GBDate) As Boolean
            Return _value > other.Value
        End Function

        Public Function IsInfOrEgalTo(ByVal other As GBDate) As Boolean
            Return _value <= other.Value
        End Function

        Public Function IsSupOrEgalTo(ByVal other As GBDate) As Boolean
            Return _value >= other.Value
        End Function

        Public Overrides Function ToString() As String
            ' A null date shows as "" rather than as the default date.
            Return If(_null, "", DateFormatString())
        End Function
    End Class

    Public Class GBDouble
        Public Property Value As Double

        Public Function VBtoSQL() As String
            Return Value.ToString(CultureInfo.InvariantCulture)
        End Function

        Public Sub SQLToVB(ByVal dbValue As Object)
            ' Null gives 0.
            Value = If(dbValue Is Nothing OrElse IsDBNull(dbValue), 0, CDbl(dbValue))
        End Sub

        Public Overrides Function ToString() As String
            Return Value.ToString(CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class GBBoolean
        Public Property Value As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal value As Boolean)
            Me.Value = value
        End Sub

        Public Function VBtoSQL() As String
            ' Stored as 1 or 0.
            Return If(Value, "1", "0")
        End Function

        Public Sub SQLToVB(ByVal dbValue As Object)
            ' Null gives False; any other value goes through CBool.
            Value = Not (dbValue Is Nothing OrElse IsDBNull(dbValue)) AndAlso CBool(dbValue)
        End Sub
    End Class

    Public Class GBInteger
        Public Property Value As Integer

        Public Function VBtoSQL() As String
            Return Value.ToString(CultureInfo.InvariantCulture)
        End Function

        Public Sub SQLToVB(ByVal dbValue As Object)
            ' Null gives 0.
            Value = If(dbValue Is Nothing OrElse IsDBNull(dbValue), 0, CInt(dbValue))
        End Sub
    End Class

    Public Class GBTimePeriod
        Public Property StartDate As GBDate
        Public Property EndDate As GBDate

        ''' <summary>
        ''' Keeps the given GBDate objects themselves, so later changes to them show in the period.
        ''' </summary>
        Public Sub New(ByVal startDate As GBDate, ByVal endDate As GBDate)
            Me.StartDate = startDate
            Me.EndDate = endDate
        End Sub
    End Class

End Namespace
