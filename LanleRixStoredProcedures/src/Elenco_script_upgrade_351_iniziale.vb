''' <summary>
''' Builds the matching T-SQL batch for dbo.SPInAggiornamentoAttiva. Three suffixed variables are
''' declared, set to 0, an empty string and 0, and passed by position, so their order must follow
''' the procedure's parameter list. Every fragment begins with a space because no line breaks are
''' added between them.
''' </summary>
Module Elenco_script_upgrade_351_iniziale
    Function ScriptIniziale_35SP1_SPInAggiornamentoAttiva() As String
        Dim s As String = ""
        Dim suff As String = "_SPInAggiornamentoAttiva"
        'Dichiarazione variabili per SP SPInAggiornamentoAttiva
        s = s & " declare @Ritorno" & suff & " int"
        s = s & " declare @StringaErrore" & suff & " varchar(4000)"
        s = s & " declare @SwTestaDirittiEsecuzione" & suff & " bit"

        'Settaggio parametri per SP SPInAggiornamentoAttiva
        s = s & " set @Ritorno" & suff & " = 0"
        s = s & " set @StringaErrore" & suff & " = ''"
        s = s & " set @SwTestaDirittiEsecuzione" & suff & " = 0"

        'Invocazione SP SPInAggiornamentoAttiva
        s = s & " execute dbo.SPInAggiornamentoAttiva @Ritorno" & suff & ", @StringaErrore" & suff & ", @SwTestaDirittiEsecuzione" & suff
        Return s
    End Function
End Module
