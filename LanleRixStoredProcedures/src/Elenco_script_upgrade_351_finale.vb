Module Elenco_script_upgrade_351_finale

    Function ScriptFinale_35SP1_SPInAggiornamentoDisattiva() As String
        Dim s As String = ""
        ' The suffix makes names unique, e.g. @Ritorno_SPInAggiornamentoDisattiva, so this text
        ' can share a batch with other declarations.
        Dim suff As String = "_SPInAggiornamentoDisattiva"
        'Dichiarazione variabili per SP SPInAggiornamentoDisattiva
        s = s & " declare @Ritorno" & suff & " int"
        s = s & " declare @StringaErrore" & suff & " varchar(4000)"
        s = s & " declare @SwTestaDirittiEsecuzione" & suff & " bit"

        'Settaggio parametri per SP SPInAggiornamentoDisattiva
        s = s & " set @Ritorno" & suff & " = 0"
        s = s & " set @StringaErrore" & suff & " = ''"
        s = s & " set @SwTestaDirittiEsecuzione" & suff & " = 0"

        'Invocazione SP SPInAggiornamentoDisattiva
        s = s & " execute dbo.SPInAggiornamentoDisattiva @Ritorno" & suff & ", @StringaErrore" & suff & ", @SwTestaDirittiEsecuzione" & suff
        Return s
    End Function
End Module
