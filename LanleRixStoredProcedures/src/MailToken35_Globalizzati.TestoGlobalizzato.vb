' Copies a text unchanged except that each run between SEPARATORE_INIZIALE and SEPARATORE_FINALE,
' separators included, is replaced by what TokenGlobalizzato returns for it. The scan looks at
' two-character windows, and pending token text waits in a buffer until its closing pair arrives.
Imports Microsoft.VisualBasic


Partial Public Class MailToken35_Globalizzati

    Public Function TestoGlobalizzato(ByVal TestoAssoluto As String) As String
        Dim output As String = ""
        Dim buffer As String = ""
        Dim i As Integer
        Dim c As String = ""
        Dim n As Integer
        Dim inToken As Boolean = False

        n = Len(TestoAssoluto)
        For i = 1 To n
            ' The last character has no pair after it, so unfinished token text is flushed
            ' unchanged before it.
            If i = n Then
                If buffer.Length > 0 Then
                    output &= buffer
                End If
                output &= Right(TestoAssoluto, 1)
            Else
                c = Mid(TestoAssoluto, i, 2)
                If c = SEPARATORE_INIZIALE Then
                    ' A second opening pair abandons the open token and emits its non-blank text
                    ' raw.
                    If buffer.Trim <> "" Then
                        output &= buffer
                    End If
                    inToken = True
                    buffer = SEPARATORE_INIZIALE
                    ' This skips the pair's second character; if that ends the text, the loop
                    ' stops without reaching the i = n branch, so the buffer is flushed here.
                    i += 1
                    If i = n Then
                        output &= buffer
                    End If
                ElseIf c = SEPARATORE_FINALE Then
                    If inToken Then
                        inToken = False
                        buffer &= SEPARATORE_FINALE
                        output &= TokenGlobalizzato(buffer)
                        buffer = ""
                        i += 1
                    Else
                        output &= SEPARATORE_FINALE
                        i += 1
                    End If
                Else
                    ' Only the window's first character is used; the second is checked again on
                    ' the next pass.
                    If inToken Then
                        buffer &= Left(c, 1)
                    Else
                        output &= Left(c, 1)
                    End If
                End If
            End If
        Next
        TestoGlobalizzato = output
    End Function
End Class
