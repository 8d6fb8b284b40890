Module TextUtils

    ''' <summary>
    ''' The text after marker in html, up to the next "&lt;", trimmed; String.Empty where the marker
    ''' is absent.
    ''' </summary>
    Public Function TextAfter(ByVal marker As String, ByVal html As String) As String
        Dim startPos As Integer = InStr(1, html, marker)
        If startPos = 0 Then
            Return String.Empty
        End If
        Dim text As String = Mid(html, startPos + Len(marker))
        Dim endPos As Integer = InStr(1, text, "<")
        If endPos > 0 Then
            text = Left(text, endPos - 1)
        End If
        Return text.Trim()
    End Function

    ''' <summary>"s" unless count is 1.</summary>
    Public Function PluralEnding(ByVal count As Integer) As String
        Return If(count = 1, String.Empty, "s")
    End Function

    ''' <summary>"was" where count is "1", else "were".</summary>
    Public Function WasOrWere(ByVal count As String) As String
        Return If(count = "1", "was", "were")
    End Function

    ''' <summary>Only the price's digits and decimal point: "US $1,250.50" gives "1250.50".</summary>
    Public Function PriceDigits(ByVal price As String) As String
        Dim digits As New Text.StringBuilder()
        For Each character As Char In price
            If Char.IsDigit(character) OrElse character = "."c Then
                digits.Append(character)
            End If
        Next
        Return digits.ToString()
    End Function

End Module
