Partial Public Class MailToken35_Globalizzati

    ''' <summary>
    ''' Turns one absolute token, separators included, into the globalized token held by the
    ''' field of the same name in this class. The pair is found by field name between
    ''' MailToken35_Assoluti and this class, comparing the token text without regard to case;
    ''' a token with no pair is returned as written.
    ''' </summary>
    Private Function TokenGlobalizzato(ByVal Token As String) As String
        If TokenAssoluti Is Nothing Then TokenAssoluti = New MailToken35_Assoluti
        Return TokenGemello(TokenAssoluti, Me, Token)
    End Function

    ''' <summary>
    ''' The reverse of TokenGlobalizzato: one globalized token into its absolute form.
    ''' </summary>
    Private Function TokenAssoluto(ByVal Token As String) As String
        If TokenAssoluti Is Nothing Then TokenAssoluti = New MailToken35_Assoluti
        Return TokenGemello(Me, TokenAssoluti, Token)
    End Function

    Private Shared Function TokenGemello(ByVal Origine As Object, ByVal Destinazione As Object, ByVal Token As String) As String
        For Each Campo As System.Reflection.FieldInfo In Origine.GetType.GetFields(System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
            If Campo.Name.StartsWith("TOKEN_") AndAlso String.Equals(TryCast(Campo.GetValue(Origine), String), Token, StringComparison.OrdinalIgnoreCase) Then
                Dim Gemello As System.Reflection.FieldInfo = Destinazione.GetType.GetField(Campo.Name, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance)
                If Gemello IsNot Nothing AndAlso Gemello.GetValue(Destinazione) IsNot Nothing Then Return CStr(Gemello.GetValue(Destinazione))
            End If
        Next
        Return Token
    End Function

End Class
