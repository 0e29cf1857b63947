''' <summary>
''' Defines the AggiornamentoConnettoriOggettiHardwareApprovati table for the shared
''' database-element base class, with 3.5.0 as its creation version. The constructor sets the object
''' kind, name and creation version. ScriptGrant returns the permission statements.
''' ScriptServicePack_3_5_0 gets the column list from ScriptCreazioneColonne_3_5_0 and the key from
''' ScriptAggiuntaConstraint_3_5_0, then wraps both in one transaction that creates the table only
''' when no object with that name exists. The fragments are joined with leading spaces rather than
''' line breaks, so the whole batch is a single line of text.
''' </summary>
Public Class Tabella_AggiornamentoConnettoriOggettiHardwareApprovati
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)

        ' The base constructor runs first. The three assignments after it then set this table's
        ' kind, its name and the version in which it first appears (3.5.0).
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "AggiornamentoConnettoriOggettiHardwareApprovati"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub


	Public Overrides ReadOnly Property ScriptGrant As String

        Get
            Dim sTmp As String

            ' vbCr separates the two GRANT statements. The public users principal can only read
            ' the table's metadata, and select on the rows goes only to the two principals in the
            ' second statement.
            sTmp = "grant view definition on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            sTmp = sTmp & "grant select on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return sTmp

        End Get
	End Property

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        ' The text starts with the opening parenthesis and ends with ") ON [PRIMARY]", so the
        ' caller can append it directly after "CREATE TABLE dbo.<name>".
        sResult &= " ("

        sResult &= " [GUIDConnettore] [uniqueidentifier] NOT NULL,"
        sResult &= "	[GUIDOggetto] [uniqueidentifier] NOT NULL,"
        sResult &= "	[DataOraPrimaRegistrazione] [datetime] NOT NULL,"
        sResult &= "	[DataOraUltimoContatto] [datetime] NOT NULL,"
        sResult &= "	[NomeNetBIOS] [char](64) NOT NULL,"
        sResult &= "	[DominioWorkgroup] [char](100) NOT NULL,"
        sResult &= "	[UUID] [uniqueidentifier] NOT NULL,"
        sResult &= "	[SerialNumber] [char](50) NOT NULL,"
        sResult &= "	[Matricola] [char](50) NOT NULL,"

        sResult &= "	[IMEI] [char](20) NOT NULL,"
        sResult &= "	[MSISDN] [char](20) NOT NULL,"

        sResult &= " [GUIDSoftwareClient] [uniqueidentifier] NOT NULL,"
        sResult &= " [VersioneSoftwareClient] [char](20) NOT NULL,"

        ' This column and the approval columns after it have no NOT NULL, so a row can be inserted
        ' before they are filled.
        sResult &= " [SIDHardware] [uniqueidentifier],"

        'Note stringa in cui specificare le note dell'approvazione
        sResult &= "	[NoteApprovazione] [nvarchar](max),"

        'Campi di approvazione
        sResult &= "	[DataOraApprovazione] [datetime],"
        ' varbinary(85) fits the largest Windows security identifier. No comma follows because
        ' this is the last column before the closing parenthesis.
        sResult &= "	[SIDOperatoreApprovazione] [varbinary](85)"

        sResult &= "	) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        ' The clustered key is the pair (GUIDConnettore, GUIDOggetto). With IGNORE_DUP_KEY = OFF,
        ' inserting a second row with the same pair raises an error instead of being silently
        ' skipped.
        sResult &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sResult &= "  ("
        sResult &= "  [GUIDConnettore] ASC,"
        sResult &= "  [GUIDOggetto] ASC"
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
        ' upper() on the stored name, matched against the upper-cased name, makes the test
        ' case-insensitive whatever the collation. sys.objects covers every object type in every
        ' schema, so any object with this name sends the script to the ELSE branch.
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
        ' When the table already exists, the batch only prints this message, so running it again
        ' leaves the table and its rows as they are.
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sResult &= "     " & "END"
        sResult &= " COMMIT"

        Return sResult

    End Function

End Class
