' Rewrites text by scanning it one character at a time, replacing each span from
' SEPARATORE_INIZIALE to SEPARATORE_FINALE with what TokenAssoluto returns for that span,
' separators included, and copying all other text unchanged.
Imports System
Imports LanleRix.Anagrafiche
Imports LanleRix.Tipi_di_Pagamento
Imports LanleRix.Oggetti
Partial Public Class MailToken35_Globalizzati


    Public Function TestoAssoluto(ByVal TestoGlobalizzato As String) As String
        Dim Risultato As String = ""
        Dim wToken As String = ""
        Dim i As Integer
        Dim wLetto As String = ""
        Dim lunghezzaTesto As Integer
        Dim TokenAperto As Boolean = False
        Dim indiceTesto As Integer = 1

        ' Len gives 0 for empty input, so the loop is skipped and "" is returned.
        lunghezzaTesto = Len(TestoGlobalizzato)

        For i = indiceTesto To lunghezzaTesto
            ' On the last character, an unclosed token is copied raw, followed by that character.
            If i = lunghezzaTesto Then
                If wToken.Length > 0 Then
                    Risultato += wToken
                End If
                Risultato += Right(TestoGlobalizzato, 1)
            Else
                ' Mid is 1-based; reading two characters lets each separator be matched as a pair.
                wLetto = Mid(TestoGlobalizzato, i, 2)
                If wLetto = SEPARATORE_INIZIALE Then
                    If wToken.Trim <> "" Then
                        Risultato += wToken
                    End If
                    TokenAperto = True
                    wToken = SEPARATORE_INIZIALE
                    ' Advancing i skips the separator's second character; if that ends the text,
                    ' the opening separator is copied as-is.
                    i = i + 1
                    If i = lunghezzaTesto Then
                        Risultato += wToken
                    End If
                Else
                    If wLetto = SEPARATORE_FINALE Then
                        If TokenAperto Then
                            TokenAperto = False
                            wToken += SEPARATORE_FINALE
                            Risultato += TokenAssoluto(wToken)
                            wToken = ""
                            i = i + 1
                        Else
                            ' A closing separator with no open token is copied literally.
                            Risultato += SEPARATORE_FINALE
                            i = i + 1
                        End If
                    Else
                        If TokenAperto Then
                            wToken += Left(wLetto, 1)
                        Else
                            Risultato += Left(wLetto, 1)
                        End If
                    End If
                End If
            End If
        Next i

        Return Risultato
    End Function

End Class
