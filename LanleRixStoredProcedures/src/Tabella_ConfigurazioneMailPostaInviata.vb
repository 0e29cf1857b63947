''' <summary>
''' Defines the ConfigurazioneMailPostaInviata table, first created at schema version 3.5.0. Each
''' row holds one mail message: recipients, subject, body, an HTML flag, creation data, last-send
''' data, a sent flag and an error text, keyed by connector, creation time and message GUID. The
''' constructor sets kind, name and creation version. ScriptServicePack_3_5_0 embeds the column and
''' key text from the two builder methods in one transaction that creates the table only when the
''' name is unused.
''' </summary>
Public Class Tabella_ConfigurazioneMailPostaInviata
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ConfigurazioneMailPostaInviata"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

        Get
            Dim sTmp As String

            ' Only one statement: public users get view definition. Unlike the other tables here,
            ' this property grants select to no principal.
            sTmp = "grant view definition on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Return sTmp

        End Get
	End Property

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ("

        'Tabella dei messaggi di posta inviata/ricevuta.
        sResult &= "  [GUIDConnettore] UNIQUEIDENTIFIER NOT NULL, "
        ' Part of the primary key. Two messages of the same connector can share a timestamp only
        ' if their GUIDMessaggio differs.
        sResult &= "  [DataOraCreazione] DATETIME NOT NULL , "
        sResult &= "  [GUIDMessaggio] UNIQUEIDENTIFIER NOT NULL, "
        ' The recipient lists are NOT NULL, so a message with no CC or BCC must still store a
        ' value in those columns.
        sResult &= "  [IndirizzoTO] NVARCHAR(MAX) NOT NULL, "
        sResult &= "  [IndirizzoCC] NVARCHAR(MAX) NOT NULL, "
        sResult &= "  [IndirizzoCCN] NVARCHAR(MAX) NOT NULL, "
        sResult &= "  [OggettoMail] NVARCHAR(MAX) NOT NULL, "
        sResult &= "  [TestoMail] NVARCHAR(MAX) NOT NULL, "
        ' BIT flags are NOT NULL, so every insert must state both whether to send as HTML and
        ' whether the message was sent.
        sResult &= "  [SwInviaComeHTML] BIT NOT NULL,"
        sResult &= "  [SIDOperatoreCreazione] VARBINARY(85) NOT NULL,"
        ' The last-send time and operator explicitly allow NULL, so a message can be stored before
        ' any send attempt.
        sResult &= "  [DataOraUltimoInvio] DATETIME NULL, "
        sResult &= "  [SIDOperatoreUltimoInvio] VARBINARY(85) NULL,"
        sResult &= "  [SwMessaggioInviato] BIT NOT NULL, "
        'Unicode
        sResult &= "  [StringaErrore] NVARCHAR(MAX) NULL"

        ' The text starts with "(" and ends with ") ON [PRIMARY]" so it can follow "CREATE TABLE
        ' dbo.<name>" directly.
        sResult &= "	) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sResult &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sResult &= "  ("
        ' Key order is connector, then creation time, then message GUID. The clustered index
        ' therefore keeps each connector's messages together in time order.
        sResult &= "  [GUIDConnettore] ASC,"
        sResult &= "  [DataOraCreazione] ASC,"
        sResult &= "  [GUIDMessaggio] ASC"
        sResult &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim vVersione As New Version(3, 5, 0)

        Dim ScriptCreateOggetto As String
        Dim ScriptAggiungiConstraint As String

        Dim sResult As String

        ScriptCreateOggetto = ScriptCreazioneColonne_3_5_0()
        ScriptAggiungiConstraint = ScriptAggiuntaConstraint_3_5_0()

        sResult = "  BEGIN TRANSACTION"
        ' Case-insensitive existence check over all of sys.objects. If anything has this name,
        ' neither the table nor the key is created.
        sResult &= "   " & "IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        sResult &= "     " & "BEGIN"
        '1) Creo l oggetto (lo faccio solo se necessario, nella versione del ServicePack, altrimenti creo direttamente la versione più aggiornata, nelle prossime versioni)
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sResult &= "       " & "CREATE TABLE dbo." & NomeOggetto & ScriptCreateOggetto
        '2) Creo la constraint del IndexKey
        sResult &= ScriptAggiungiConstraint
        sResult &= "     " & "END"
        sResult &= "   " & "ELSE"
        sResult &= "     " & "BEGIN"
        ' The existing table is left untouched, so the batch can be rerun without effect.
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sResult &= "     " & "END"
        sResult &= " COMMIT"

        Return sResult

    End Function

End Class
