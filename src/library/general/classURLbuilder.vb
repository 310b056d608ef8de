Imports System.Text.RegularExpressions


Namespace library.general
''' <summary>
''' Turns German text into URL-friendly strings. Both methods call Trim first, so a Nothing text
''' throws NullReferenceException. The order of steps matters: entities are removed before '&amp;'
''' becomes " und ", and umlauts are spelled out before the final character filter.
''' </summary>
Public Class classURLbuilder

#Region "Statische Methoden"

    ''' <summary>
    ''' Konvertiert einen Text in einen eingeschränkten Zeichensatz für eine URL.
    ''' </summary>
    ''' <param name="sText">Text.</param>
    ''' <param name="chSpaceChar">Zeichen, welches für Leerzeichen "_ " verwendet wird.</param>
    ''' <param name="byMaxLength">Maximale Zeichenanzahl der Textdatei.</param>
    ''' <returns>Konvertierte Textzeichenfolge.</returns>
    Public Shared Function simplifyTextForURL(sText As String, chSpaceChar As Char, byMaxLength As Byte) As String

        ' 1. Schritt:   Führende bzw. abschließende Leerzeichen entfernen (Bsp.: "  Hans Meier  " -> "Hans Meier")
        sText = sText.Trim


        ' 2. Schritt:   Sonderzeichen aussortieren
        sText = Regex.Replace(sText, "&[a-z]{1,4};", "", RegexOptions.IgnoreCase)
        ' Named entities of up to four letters and numeric ones of up to four decimal digits are
        ' dropped whole. So "&amp;" vanishes instead of turning into "und".
        sText = Regex.Replace(sText, "&#x?[0-9]{1,4};", "", RegexOptions.IgnoreCase)


        ' 3. Schritt:   Deutsche Sonderzeichen konvertieren
        sText = Regex.Replace(sText, "[Ä]", "Ae")
        ' These replacements are case-sensitive, so upper- and lower-case umlauts each get their
        ' own spelling.
        sText = Regex.Replace(sText, "[ä]", "ae")
        sText = Regex.Replace(sText, "[Ö]", "Oe")
        sText = Regex.Replace(sText, "[ö]", "oe")
        sText = Regex.Replace(sText, "[Ü]", "Ue")
        sText = Regex.Replace(sText, "[ü]", "ue")
        sText = Regex.Replace(sText, "[ß]", "ss")


        ' 4. Schritt:   Ersetzen von Sonderzeichen (Bsp.: "Hans&Peter" => "Hans und Peter",
        '                                              "Hans (Peter)" => "Hans Peter")
        sText = Regex.Replace(sText, "[&]", " und ")
        ' Klammern entfernen
        sText = Regex.Replace(sText, "(\(|\))", "", RegexOptions.IgnoreCase)
        ' Paragraphen und Prozente ersetzen
        sText = Regex.Replace(sText, "§[ ]?", "Paragraph ", RegexOptions.IgnoreCase)
        ' "50%" and "50 %" both give "50 Prozent". The next line then turns any other % into
        ' "Prozent" without a space.
        sText = Regex.Replace(sText, "([0-9]+)[ ]?%", "$1 Prozent", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "%", "Prozent", RegexOptions.IgnoreCase)
        ' Cent Notierung by Geldpreisangabe entfernen
        sText = Regex.Replace(sText, "([0-9]+),-", "$1", RegexOptions.IgnoreCase)
        ' Euro-Zeichen ersetzen
        sText = Regex.Replace(sText, "([0-9]+)[ ]?€", "$1 EUR", RegexOptions.IgnoreCase)


        ' 5. Schritt:   Leerzeichen nach Bindestrichen zwischen Wörtern entfernen
        sText = Regex.Replace(sText, "([A-ZÄÖÜß]+)\-[ ]+([A-ZÄÖÜß]+)", "$1-$2", RegexOptions.IgnoreCase)


        ' 6. Schritt:   Komma als Sonderzeichen entfernen
        sText = Regex.Replace(sText, "[,][ ]", "", RegexOptions.IgnoreCase)
        ' The quote is optional in the pattern, so the empty matches replace nothing. The net
        ' effect is that every double quote is removed.
        sText = Regex.Replace(sText, "\""?", "", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "@-", "at-", RegexOptions.IgnoreCase)


        ' 6. Schritt:   Bindestriche korrigieren (Bsp.: "Hans -und- Peter" => "Hans und Peter")
        sText = Regex.Replace(sText, "[-]([ ](und|oder|bzw.?)[ ])", "$1", RegexOptions.IgnoreCase)
        ' Drops a hyphen standing right before or after a spaced "und", "oder" or "bzw". The dot
        ' in the pattern matches any one character.
        sText = Regex.Replace(sText, "([ ](und|oder|bzw.?)[ ])[-]", "$1", RegexOptions.IgnoreCase)
        ' Bindestrich am Ende entfernen
        sText = Regex.Replace(sText, "[ ][-]$", "")


        ' 7. Schritt:   Alle unerwünschten Zeichen entfernen
        ' A-ZÄÖÜß     => beinhaltet alle großen Buchstaben des Latinalphabets
        ' 0-9         => beinhaltet alle Zahlen von 0-9
        ' &           => für "und" bzw. "und"-ABK
        ' -_          => Bindestrich und Unterstrich
        sText = Regex.Replace(sText, "[^A-ZÄÖÜß0-9&\-_ ]", "", RegexOptions.IgnoreCase)


        ' 8. Schritt:   Doppelleerzeichen entfernen
        sText = Regex.Replace(sText, "[ ]+", " ")
        ' After spaces are collapsed, " - " becomes "-", e.g. "Hans - Peter" gives "Hans-Peter".
        sText = Regex.Replace(sText, "[ ][-][ ]", "-")


        ' 9. Schritt:   Leerzeichen durch angegebenen Char ersetzen
        sText = Regex.Replace(sText, "[ ]", chSpaceChar)


        ' 10. Schritt:   Komplette Zeichenfolge trimmen
        If sText.Length > byMaxLength Then
            ' ein eventuell halbgetrenntes Wort beseitigen (ein Trenner direkt nach dem Maximum zählt mit)
            Dim intTemp As Integer = sText.LastIndexOf(chSpaceChar, byMaxLength)

            ' gesamte Zeichenfolge auf das Maximum kürzen (zur "Kontrolle")
            sText = sText.Substring(0, byMaxLength)

            ' Cuts back to the last separator so no word is split. Without a separator the hard
            ' cut stays. E.g. "ab_cd_ef" with maximum 5 gives "ab_cd", with maximum 4 "ab".
            If intTemp >= 0 Then
                sText = sText.Substring(0, intTemp)
            End If
        End If


        ' Ergebniswert zurückgeben
        Return sText

    End Function

    ''' <summary>
    ''' Konvertiert eine normale Zeichenfolge in eine valide und adäquate URL-Zeichenfolge.
    ''' </summary>
    ''' <param name="sText">Text.</param>
    ''' <param name="chSpaceChar">Zeichen, welches für Leerzeichen "_ " verwendet wird.</param>
    ''' <returns>Konvertierte Textzeichenfolge.</returns>
    Public Shared Function convertCompleteURL(sText As String, chSpaceChar As Char) As String

        ' 1. Schritt:   Führende bzw. abschließende Leerzeichen entfernen (Bsp.: "  Hans Meier  " -> "Hans Meier")
        sText = sText.Trim


        ' 2. Schritt:   Sonderzeichen aussortieren
        sText = Regex.Replace(sText, "&[a-z]{1,4};", "", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "&#x?[0-9]{1,4};", "", RegexOptions.IgnoreCase)


        ' 3. Schritt:   Deutsche Sonderzeichen konvertieren
        sText = Regex.Replace(sText, "[Ä]", "Ae")
        sText = Regex.Replace(sText, "[ä]", "ae")
        sText = Regex.Replace(sText, "[Ö]", "Oe")
        sText = Regex.Replace(sText, "[ö]", "oe")
        sText = Regex.Replace(sText, "[Ü]", "Ue")
        sText = Regex.Replace(sText, "[ü]", "ue")
        sText = Regex.Replace(sText, "[ß]", "ss")


        ' 4. Schritt:   Ersetzen von Sonderzeichen (Bsp.: "Hans&Peter" => "Hans und Peter",
        '                                              "Hans (Peter)" => "Hans Peter")
        sText = Regex.Replace(sText, "[&]", " und ")
        ' Klammern entfernen
        sText = Regex.Replace(sText, "(\(|\))", "", RegexOptions.IgnoreCase)
        ' Paragraphen und Prozente ersetzen
        sText = Regex.Replace(sText, "§[ ]?", "Paragraph ", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "([0-9]+)[ ]?%", "$1 Prozent", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "%", "Prozent", RegexOptions.IgnoreCase)
        ' Cent Notierung by Geldpreisangabe entfernen
        sText = Regex.Replace(sText, "([0-9]+),-", "$1", RegexOptions.IgnoreCase)
        ' Euro-Zeichen ersetzen
        sText = Regex.Replace(sText, "([0-9]+)[ ]?€", "$1 EUR", RegexOptions.IgnoreCase)


        ' 5. Schritt:   Leerzeichen nach Bindestrichen zwischen Wörtern entfernen
        sText = Regex.Replace(sText, "([A-ZÄÖÜß]+)\-[ ]+([A-ZÄÖÜß]+)", "$1-$2", RegexOptions.IgnoreCase)


        ' 6. Schritt:   Komma als Sonderzeichen entfernen
        sText = Regex.Replace(sText, "[,][ ]", "", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "\""?", "", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "@-", "at-", RegexOptions.IgnoreCase)


        ' 6. Schritt:   Bindestriche korrigieren (Bsp.: "Hans -und- Peter" => "Hans und Peter")
        sText = Regex.Replace(sText, "[-]([ ](und|oder|bzw.?)[ ])", "$1", RegexOptions.IgnoreCase)
        sText = Regex.Replace(sText, "([ ](und|oder|bzw.?)[ ])[-]", "$1", RegexOptions.IgnoreCase)
        ' Bindestrich am Ende entfernen
        sText = Regex.Replace(sText, "[ ][-]$", "")


        ' 7. Schritt:   Alle unerwünschten Zeichen durch Leerzeichen ersetzen
        ' A-ZÄÖÜß     => beinhaltet alle großen Buchstaben des Latinalphabets
        ' 0-9         => beinhaltet alle Zahlen von 0-9
        ' &           => für "und" bzw. "und"-ABK
        ' -_          => Bindestrich und Unterstrich
        sText = Regex.Replace(sText, "[^A-ZÄÖÜß0-9&\-_]", " ", RegexOptions.IgnoreCase)


        ' 8. Schritt:   Doppelleerzeichen entfernen
        sText = Regex.Replace(sText, "[ ]+", " ")
        ' Unlike simplifyTextForURL, step 7 here turned each disallowed character into a space. So
        ' "a.b" becomes "a b" and then "a_b" with '_', instead of "ab". There is no length limit
        ' here.
        sText = Regex.Replace(sText, "[ ][-][ ]", "-")


        ' 9. Schritt:   Leerzeichen durch angegebenen Char ersetzen
        sText = Regex.Replace(sText, "[ ]", chSpaceChar)


        ' 10. Schritt:  Ergebnis zurückgeben
        Return sText

    End Function

#End Region

End Class
End Namespace
