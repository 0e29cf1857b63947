''' <summary>
''' Defines the AreeDocumenti table, first created at schema version 3.5.0. It is keyed by
''' organization, area and document identifiers and holds a name, a link flag and a binary content
''' column. The constructor sets kind, name and creation version. ScriptGrant builds the
''' permissions. ScriptServicePack_3_5_0 combines the column text from ScriptCreazioneColonne_3_5_0
''' and the key text from ScriptAggiuntaConstraint_3_5_0 into a single transaction that creates the
''' table only if its name is not yet in use.
''' </summary>
Public Class Tabella_AreeDocumenti
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)

        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "AreeDocumenti"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)

    End Sub

	Public Overrides ReadOnly Property ScriptGrant As String

        Get
            Dim sTmp As String

            sTmp = "grant view definition on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select goes to three principals here (supervisors, operators, call center), while
            ' public users only see the definition. No connector principal is listed.
            sTmp = sTmp & "grant select on [dbo].[" & NomeOggetto & "]" & " to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return sTmp

        End Get
	End Property

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ("

        ' The three uniqueidentifier columns form the primary key below.
        sResult &= " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        sResult &= " [SIDArea] [uniqueidentifier] NOT NULL,"
        sResult &= " [SIDDocumento] [uniqueidentifier] NOT NULL,"

        sResult &= " [NomeDocumento] [char](255) NOT NULL,"
        ' Every column, including IsLink and ImageDocumento, is NOT NULL, so each insert must
        ' supply a value for all eight.
        sResult &= " [IsLink] [bit] NOT NULL,"
        ' varbinary(max) allows up to 2 GB of binary data per row.
        sResult &= " [ImageDocumento] [varbinary](max) NOT NULL,"
        ' varbinary(85) matches the maximum length of a Windows SID.
        sResult &= " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        sResult &= " [DataModifica] [datetime] NOT NULL"

        sResult &= "	) ON [PRIMARY]"

        Return sResult

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        Dim sResult As String

        sResult = String.Empty
        sResult &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        sResult &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        sResult &= "  ("
        ' Clustered order is organization, then area, then document. Rows of one area are stored
        ' next to each other, and the same document GUID may appear under different areas or
        ' organizations.
        sResult &= "  [SIDOrganizzazione] ASC,"
        sResult &= "  [SIDArea] ASC,"
        sResult &= "  [SIDDocumento] ASC"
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
        ' If any object named AreeDocumenti exists, in any letter case, table and key creation are
        ' skipped and only the ELSE message is printed.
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
        sResult &= "       " & "PRINT 'Versione " & vVersione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sResult &= "     " & "END"
        sResult &= " COMMIT"

        Return sResult

    End Function

End Class
