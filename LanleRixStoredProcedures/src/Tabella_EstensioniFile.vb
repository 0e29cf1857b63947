''' <summary>
''' Questa classe gestisce la definizione della tabella EstensioniFile
''' </summary>
Public Class Tabella_EstensioniFile
    Inherits ElementoDatabaseGenerico

    'Tabella delle icone in cui vengono mappati i formati dei file (estensioni)


    Sub New(VersioneSchema As Version)
        ' The base constructor receives the schema version before the three assignments below.
        ' Those assignments set the inherited fields that every script in this class reads,
        ' including NomeOggetto_inherited for the existence check.
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "EstensioniFile"
        ' The table is first built by the 3.0.2 service-pack script further down.
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Result As String

            ' The result is two GRANT statements separated by a carriage return. View definition
            ' goes to the public users role, and select goes to the same role. The first line
            ' reads grant view definition on [dbo].[EstensioniFile] to [...].
            Result = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Result &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Result
        End Get
    End Property


    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim Result As String = ""

        ' This is only the bracketed column list. It starts with a space so it can be appended
        ' straight after CREATE TABLE dbo.EstensioniFile. Every column is NOT NULL, so an empty
        ' note must still be stored, padded with blanks to 100 characters.
        Result = " (" &
        "	[EstensioneFile] [char](50) NOT NULL," &
        "	[Icona] [varbinary](MAX) NOT NULL," &
        " [NoteEstensione] [char](100) NOT NULL," &
        "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        "	[DataModifica] [datetime] NOT NULL," &
        "	) ON [PRIMARY]"

        Return Result

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim Result As String = ""

        ' The key name is PK_ plus the table name, here PK_EstensioniFile. Because IGNORE_DUP_KEY
        ' is OFF, inserting an extension that already exists fails instead of being skipped. Char
        ' comparisons ignore trailing blanks, so 'pdf' and a padded 'pdf' count as the same key.
        Result &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                     "  [EstensioneFile] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Result

    End Function


    Public Overrides Function ScriptServicePack_3_0_2() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 0, 2)


        ' The text returned by the base call is not kept. The script returned here is built only
        ' from this class's two parts.
        MyBase.ScriptServicePack_3_0_2()

        Creazione = ScriptCreazioneColonne_3_0_2()

        Constraint = ScriptAggiuntaConstraint_3_0_2()

        ' The pieces are joined without line breaks, so each one begins with spaces to keep the
        ' SQL tokens apart.
        Script = "  BEGIN TRANSACTION"

        ' Applying upper() to both sides makes the match case-insensitive whatever the collation.
        ' Any object in sys.objects with this name, not only a table, sends control to the ELSE
        ' branch.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        ' Version.ToString yields 3.0.2, so this prints Versione 3.0.2 - Creazione oggetto
        ' EstensioniFile.
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' When the object already exists, nothing is altered and only a message is printed.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


End Class
