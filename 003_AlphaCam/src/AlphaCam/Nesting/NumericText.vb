' Converts between text and Double using the invariant culture, so values read from text boxes and
' grid cells parse the same way whatever the machine's regional settings. The parse helpers never
' throw: blank or unparsable input becomes 0.0.
Imports App.Strings

Namespace AlphaCam.Nesting
Public Module NumericText
    Private ReadOnly invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Public Function ParseNumber(ByVal text As String) As Double
        Dim value As Double
        If TryParseNumber(text, value) Then
            Return value
        End If

        ' A failed parse returns 0.0, so callers cannot tell a blank or bad field from a real
        ' zero.
        Return 0.0
    End Function

    Public Function ParseObject(ByVal value As Object) As Double
        If value Is Nothing Then
            Return 0.0
        End If

        Return ParseNumber(value.ToString())
    End Function

    Public Function FormatNumber(ByVal value As Double) As String
        Return value.ToString(invariant)
    End Function

    Public Function FormatNumberDigits(ByVal value As Double, ByVal digits As Integer) As String
        ' The format string is a table prefix followed by the digit count, applied under the
        ' invariant culture.
        Return value.ToString(StringTable.CachedString704() & CStr(digits), invariant)
    End Function

    Public Function TryParseNumber(ByVal text As String, ByRef result As Double) As Boolean
        If String.IsNullOrWhiteSpace(text) Then
            result = 0.0
            Return False
        End If

        text = text.Trim()
        ' One table string is replaced by another before parsing with NumberStyles.Any, so that
        ' character never reaches Double.TryParse.
        text = text.Replace(StringTable.CachedString554(), StringTable.CachedString705())
        Return Double.TryParse(text, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, result)
    End Function
End Module
End Namespace
