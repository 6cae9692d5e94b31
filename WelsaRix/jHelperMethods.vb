' Shared helpers that turn database-style empty values into defaults or plain values, format dates
' by a shared culture name, and tidy strings. The nz functions treat Nothing, DBNull, an empty
' ToString and MinValue sentinels as "no value". _CultureString controls how nzDate parses text,
' how shortDateString orders day and month, and which style code SQLDateStyle returns. Changing it
' affects every caller in the process.
Imports System.Globalization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO


''' <summary>
''' Contains a small set of commonly used functions which normalize
''' data values to support analysis of NULL, Microsoft JET  and Microsoft SQL Server Values
''' </summary>
''' <remarks></remarks>
Public Class jHelperMethods

#Region "Shared Vars"
    ''' <summary>
    ''' This value is shared and mutable, and it is also exposed through cultureString. It is read
    ''' by nzDate, shortDateString and SQLDateStyle.
    ''' </summary>
    Public Shared _CultureString As String = "en-US"
#End Region

#Region "Functions"

    Public Shared Function LocalYear(ByVal GregorianYear As Integer) As Integer
        ' The year is formatted through the current culture's calendar. The result differs from
        ' the input only when that culture uses a non-Gregorian calendar.
        Dim d As New DateTime(GregorianYear, 1, 1, New System.Globalization.GregorianCalendar())
        Return Integer.Parse(d.ToString("yyyy"))
    End Function

    Public Shared Function nzDbl(ByVal Value As Object, Optional ByVal defaultValue As Double = Double.MinValue) As Double

        If IsNothing(Value) Then Return defaultValue
        If TypeOf Value Is DBNull Then Return defaultValue
        If Value.ToString = "" Then Return defaultValue
        ' Double, Single and Integer MinValue count as null sentinels. For example,
        ' nzDbl(Integer.MinValue, 0) returns 0. Other values go through VB conversion, so text
        ' that is not a number throws.
        If TypeOf Value Is Double AndAlso CDbl(Value) = Double.MinValue Then Return defaultValue
        If TypeOf Value Is Single AndAlso CSng(Value) = Single.MinValue Then Return defaultValue
        If TypeOf Value Is Integer AndAlso CInt(Value) = Integer.MinValue Then Return defaultValue

        Return CType(Value, Double)

    End Function

    Public Shared Function nzSng(ByVal Value As Object, Optional ByVal defaultValue As Single = Single.MinValue) As Single

        If IsNothing(Value) Then Return defaultValue
        If TypeOf Value Is DBNull Then Return defaultValue
        If Value.ToString = "" Then Return defaultValue
        ' This uses the same sentinel set as nzDbl.
        If TypeOf Value Is Double AndAlso CDbl(Value) = Double.MinValue Then Return defaultValue
        If TypeOf Value Is Single AndAlso CSng(Value) = Single.MinValue Then Return defaultValue
        If TypeOf Value Is Integer AndAlso CInt(Value) = Integer.MinValue Then Return defaultValue

        Return CType(Value, Single)

    End Function

    Public Shared Function nzStr(ByVal Value As Object, Optional ByVal valueIfNull As String = "", Optional ByVal useShortDateFormatForDates As Boolean = False) As String
        If IsNothing(Value) Then Return valueIfNull
        ' The date check runs before the DBNull check, so a Date is formatted only when the flag
        ' is set. Otherwise it falls through to ToString.
        If TypeOf Value Is Date AndAlso useShortDateFormatForDates Then Return shortDateString(CDate(Value))
        If TypeOf Value Is DBNull Then Return valueIfNull
        If TypeOf Value Is String Then Return Value.ToString
        If TypeOf Value Is System.Guid Then Return Value.ToString
        If Not IsDBNull(Value) Then
            ' Only the Double and Integer sentinels map to valueIfNull here. Single.MinValue is
            ' returned as its text.
            If TypeOf Value Is Double AndAlso CDbl(Value) = Double.MinValue Then Return valueIfNull 'jet null
            If TypeOf Value Is Integer AndAlso CInt(Value) = Integer.MinValue Then Return valueIfNull 'jet null
            Return Value.ToString
        Else
            Return valueIfNull
        End If

    End Function

    Public Shared Function nzInt(ByVal Value As Object, Optional ByVal defaultValue As Integer = Integer.MinValue) As Integer

        If IsNothing(Value) Then Return defaultValue
        If TypeOf Value Is DBNull Then Return defaultValue
        If Value.ToString = "" Then Return defaultValue
        If TypeOf Value Is Double AndAlso CDbl(Value) = Double.MinValue Then Return defaultValue
        If TypeOf Value Is Single AndAlso CSng(Value) = Single.MinValue Then Return defaultValue
        If TypeOf Value Is Integer AndAlso CInt(Value) = Integer.MinValue Then Return defaultValue

        ' VB conversion rounds halves to even, so 2.5 gives 2 and 3.5 gives 4. A value outside the
        ' Integer range throws OverflowException.
        Return CType(Value, Integer)

    End Function

    Public Shared Function nzLong(ByVal Value As Object, Optional ByVal defaultValue As Long = Long.MinValue) As Long

        If IsNothing(Value) Then Return defaultValue
        If TypeOf Value Is DBNull Then Return defaultValue
        If Value.ToString = "" Then Return defaultValue
        If TypeOf Value Is Double AndAlso CDbl(Value) = Double.MinValue Then Return defaultValue
        If TypeOf Value Is Single AndAlso CSng(Value) = Single.MinValue Then Return defaultValue
        ' Long.MinValue itself is not tested, only the Double, Single and Integer sentinels. An
        ' input of Integer.MinValue returns the default Long.MinValue.
        If TypeOf Value Is Integer AndAlso CInt(Value) = Integer.MinValue Then Return defaultValue

        Return CType(Value, Long)

    End Function

    Public Shared Function nzDate(ByVal Value As Object) As DateTime
        Try
            ' "No value" maps to DateTime.MinValue, which shortDateString turns back into an empty
            ' string.
            If IsNothing(Value) Then Return DateTime.MinValue
            If TypeOf Value Is DBNull Then Return DateTime.MinValue
            If Value.ToString = "" Then Return DateTime.MinValue

            ' An unknown culture name makes this constructor throw, and the exception is rethrown
            ' below.
            Dim ci As IFormatProvider = New Globalization.CultureInfo(_CultureString)

            ' Text is parsed with the culture in _CultureString, so the day and month order
            ' depends on it. Any other type goes through CDate.
            If TypeOf Value Is String Then Return DateTime.Parse(CType(Value, String), ci)
            Return CDate(Value)


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function nzBool(ByVal Value As Object, Optional ByVal defaultValue As Boolean = False) As Boolean

        If IsNothing(Value) OrElse TypeOf Value Is DBNull Then Return defaultValue
        If TypeOf Value Is Boolean Then Return CType(Value, Boolean)
        Try
            ' Numbers convert with nonzero as True. Any value the conversion cannot read returns
            ' defaultValue instead of throwing.
            Return CType(Value, Boolean)
        Catch ex As Exception
            Return defaultValue
        End Try

    End Function

    Public Shared Function SFBatchNumber(ByVal numberToConvert As Integer) As String
        ' The number is padded to five digits: 7 gives "00007" and 1234 gives "01234". Negative
        ' values and values above 99999 throw.
        If Not (numberToConvert >= 0 AndAlso numberToConvert <= 99999) Then Throw New Exception("Value must be a number between 0 and 99,999")
        If numberToConvert < 10 Then
            Return "0000" & numberToConvert
        ElseIf numberToConvert < 100 Then
            Return "000" & numberToConvert
        ElseIf numberToConvert < 1000 Then
            Return "00" & numberToConvert
        ElseIf numberToConvert < 10000 Then
            Return "0" & numberToConvert
        Else
            Return CStr(numberToConvert)
        End If
    End Function

    Public Shared Function UniqueLabel(ByVal originalLabel As String, ByVal maxLabelLength As Integer) As String
        'a max label length of say 20 characters means we must have some room for uniqueness, so   
        'nom nom nom.  Now chop the string down to 15 characters (leaving room for 5 unique characters,
        ' first an undoore, then 4 random characters.)  the reason for an underscore in the label is that
        ' it is forbidden to have int as the first character, so the chances of any numeric
        ' numbers showing up at the beginning are gooooood.

        Dim maxLength As Integer = maxLabelLength - 5
        ' A Guid string begins with hex digits, so the suffix is always five characters: an
        ' underscore plus four hex characters.
        Dim suffix As String = "_" & System.Guid.NewGuid().ToString().Substring(0, 4)  'we have 4 bytes (to print) to work with, starting with the underscore.
        Dim newLabel As String

        ' Take maxLabelLength 20, so maxLength is 15. A 10-character label becomes 15 characters.
        ' A label of 15 or more characters keeps its first 14, giving 19 in total.
        If originalLabel.Length < maxLength Then
            newLabel = originalLabel & suffix
        Else
            newLabel = originalLabel.Substring(0, maxLength - 1)
            newLabel = newLabel & suffix
        End If

        Return newLabel

    End Function


#End Region

#Region "Properties"

    Public Shared Property cultureString As String
        Get
            Return _CultureString
        End Get
        Set(ByVal value As String)
            _CultureString = value
        End Set
    End Property

    Public Shared Function shortDateString(ByVal dateValue As DateTime) As String
        'when DateValue is passed in, expect it to be a default date of Date.minValue or CDate(Nothing)
        ' or a defined date.
        If dateValue = Date.MinValue Then Return ""
        ' The culture comparison ignores case. Only en-US puts the month first; every other
        ' culture gets day first. The "/" in these patterns is replaced by the current culture's
        ' date separator.
        If _CultureString.ToUpper = "EN-US" Then Return Format(CDate(dateValue), "MM/dd/yyyy")

        'else
        Return Format(CDate(dateValue), "dd/MM/yyyy")

    End Function

    Public Shared Function SQLDateStyle() As String
        ' These are SQL Server CONVERT style codes: 1 is mm/dd/yy and 3 is dd/mm/yy. They match
        ' the day and month order chosen in shortDateString.
        If _CultureString.ToUpper = "EN-US" Then Return "1"
        'else - make it European
        Return "3"
    End Function

#End Region

    Public Shared Function Chop(ByVal originalString As String, ByVal maxLength As Integer) As String
        ' Nothing and "" both return "". For example, Chop("abcdef", 3) returns "abc".
        If (IsNothing(originalString) OrElse originalString = "") Then Return ""
        Dim s As String = originalString
        If s.Length > maxLength Then s = originalString.Substring(0, maxLength)
        Return s
    End Function

    Public Shared Function Split(ByVal stringToSplit As String, ByVal delimiter As String) As String()
        Dim working As String = stringToSplit
        Dim counter As Integer = 0
        Dim originalArray() As String = Nothing

        ' The loop splits on the whole delimiter string and keeps empty pieces. With ",", "a,,b"
        ' gives {"a", "", "b"} and "a," gives {"a", ""}. At least one element is always returned,
        ' so "abc" gives {"abc"}.
        While working.IndexOf(delimiter) <> -1
            ReDim Preserve originalArray(counter)
            originalArray(counter) = nzStr(working.Substring(0, working.IndexOf(delimiter)))
            working = working.Substring(working.IndexOf(delimiter) + delimiter.Length)
            counter += 1
        End While

        ReDim Preserve originalArray(counter)
        originalArray(counter) = nzStr(working)
        Return originalArray

    End Function

    Public Shared Function makeDBFriendlyString(ByVal inputString As String) As String
        If IsNothing(inputString) OrElse inputString.Length() = 0 Then Return "f"
        Dim chars() As Char
        Dim outString As String = inputString

        ' The "f" prefix is added before stripping, so a leading digit survives behind it. For
        ' example, "1 a-b" becomes "f1 a-b", and the loop below turns that into "f1ab".
        If Not Char.IsLetter(inputString.Chars(0)) Then outString = "f" & inputString

        chars = inputString.ToCharArray
        For Each delete As Char In chars
            ' Replace removes every occurrence of the character, so repeated characters in the
            ' input only remove it again.
            If Not Char.IsLetterOrDigit(delete) Then outString = outString.Replace(CType(delete, String), "")
        Next

        Return outString
    End Function

    Public Shared Function DeepCopy(ByVal pSerializableObject As Object) As Object
        Dim ms As MemoryStream = New MemoryStream
        Dim bf As BinaryFormatter = New BinaryFormatter
        ' The whole object graph must be serializable, or Serialize throws.
        bf.Serialize(ms, pSerializableObject)
        ' The stream is rewound so that Deserialize reads from the first byte that was written.
        ms.Position = 0
        Return bf.Deserialize(ms)

    End Function
End Class
