Option Strict On
Option Explicit On

Imports App.Strings

Namespace AlphaCam.Nesting
''' <summary>
''' CNC Operatörü dostu (Uzman Sistem) isimlendirme sözlüğü.
''' Teknik numaraları gerçek operasyon isimlerine çevirir
''' ve geçersiz karakterleri güvenli alternatiflerle değiştirir.
''' </summary>
Module TitleNormalizer

    Private ReadOnly CnRealToTech As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {StringTable.GetString284(), StringTable.GetString285()},
        {StringTable.GetString286(), StringTable.GetString287()},
        {StringTable.GetString288(), StringTable.GetString289()},
        {StringTable.GetString290(), StringTable.GetString291()},
        {StringTable.GetString292(), StringTable.GetString293()},
        {StringTable.GetString294(), StringTable.GetString295()},
        {StringTable.GetString296(), StringTable.GetString297()},
        {StringTable.GetString298(), StringTable.GetString299()},
        {StringTable.GetString300(), StringTable.GetString301()},
        {StringTable.GetString302(), StringTable.GetString303()},
        {StringTable.GetString304(), StringTable.GetString305()},
        {StringTable.GetString306(), StringTable.GetString307()}
    }

    Private ReadOnly CnTechToReal As Dictionary(Of String, String)

    Sub New()
        CnTechToReal = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each kvp As KeyValuePair(Of String, String) In CnRealToTech
            ' Reverse map for lookups by value. If two entries share a value, the later key
            ' overwrites the earlier one instead of throwing.
            CnTechToReal(kvp.Value) = kvp.Key
        Next
    End Sub

    ''' <summary>
    ''' Sözlükte bulunan bir ismi çözümler; bilinmeyen isimleri temizlenmiş haliyle döndürür.
    ''' </summary>
    Public Function ResolveName(inputStr As String) As String
        ' Null or whitespace input returns the fallback string instead of throwing.
        If String.IsNullOrWhiteSpace(inputStr) Then Return StringTable.GetString8()
        Dim clean As String = inputStr.Trim()

        Dim found As String = Nothing
        ' Both branches return the value side of CnRealToTech, so a known name in either form
        ' gives the same result.
        If CnTechToReal.TryGetValue(clean, found) Then Return clean
        If CnRealToTech.TryGetValue(clean, found) Then Return found

        ' Manuel girilmiş veya bilinmeyen operasyonlar için:
        If clean.StartsWith(StringTable.GetString308(), StringComparison.OrdinalIgnoreCase) OrElse clean.StartsWith(StringTable.GetString309(), StringComparison.OrdinalIgnoreCase) Then
        End If

        Return clean
    End Function

    ''' <summary>
    ''' Gelen ismi her zaman teknik koda çevirir; kısa sayısal kodları genişletir.
    ''' </summary>
    Public Function ExpandShortCode(inputStr As String) As String
        If String.IsNullOrWhiteSpace(inputStr) Then Return StringTable.GetString8()
        Dim clean As String = inputStr.Trim()

        Dim found As String = Nothing
        ' Both branches return the key side of CnRealToTech, so a known name in either form gives
        ' the same result.
        If CnTechToReal.TryGetValue(clean, found) Then Return found
        If CnRealToTech.ContainsKey(clean) Then Return clean

        If clean.StartsWith(StringTable.GetString308(), StringComparison.OrdinalIgnoreCase) OrElse clean.StartsWith(StringTable.GetString309(), StringComparison.OrdinalIgnoreCase) Then
            Dim namePart As String = clean.Substring(7)
            ' Only a remainder of exactly three digits is expanded. Any other remainder falls
            ' through and is returned trimmed.
            If namePart.Length = 3 AndAlso namePart.All(Function(c As Char) Char.IsDigit(c)) Then
                Return StringTable.GetString98() & namePart
            End If
        End If
        Return clean
    End Function

    ''' <summary>
    ''' Sözlükteki tüm teknik karşılıkları dizi olarak döndürür.
    ''' </summary>
    Public Function GetAliases() As String()
        ' ToArray returns a new array on each call, so callers cannot change the dictionary
        ' through it.
        Return CnRealToTech.Values.ToArray()
    End Function

    ''' <summary>
    ''' Bir operasyon adının teknik koduna son ek ekler (dosya nodu için kullanılır).
    ''' </summary>
    Public Function ResolveWithSuffix(opName As String) As String
        Return ExpandShortCode(opName) & StringTable.GetString310()
    End Function

    ''' <summary>
    ''' Verilen herhangi bir string dosya adını CNC kurallarına uygun hale getirir (Akıllı Dosya Düzeltici).
    ''' TR karakterleri İngilizceye çevirir (ç->c, ğ->g) ve geçersiz karakterleri alt tireye (_) çevirir.
    ''' </summary>
    Public Function ToSafeFileName(fileName As String) As String
        If String.IsNullOrWhiteSpace(fileName) Then Return StringTable.GetString8()
        Dim clean As String = fileName.Trim().Replace(StringTable.GetString264(), StringTable.GetString263()).Replace(StringTable.GetString106(), StringTable.GetString107())
        Dim sb As New System.Text.StringBuilder()
        ' FormD splits accented letters into a base letter plus combining marks, which the loop
        ' drops. For example, "ç" becomes "c" and "ğ" becomes "g".
        Dim s As String = clean.Normalize(System.Text.NormalizationForm.FormD)

        For Each c As Char In s
            If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark Then
                ' Characters that are still non-ASCII after decomposition, such as "ı", become
                ' "_", as do characters Windows forbids in file names.
                If AscW(c) <= 127 AndAlso Not System.IO.Path.GetInvalidFileNameChars().Contains(c) Then
                    sb.Append(c)
                Else
                    sb.Append("_"c)
                End If
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Operasyon ismi için geçerli dosya adı oluşturur (Temiz İsim + uzantı).
    ''' </summary>
    Public Function ToFileName(opName As String) As String
        ' The extension is appended after sanitizing, so it is never altered.
        Return ToSafeFileName(ResolveName(opName)) & StringTable.GetString311()
    End Function

End Module
End Namespace
