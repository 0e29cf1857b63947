''' <summary>
''' Questa classe gestisce la definizione della tabella ModelliHardwareDocumenti
''' </summary>
Public Class Tabella_ModelliHardwareDocumenti
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' lista dei documenti
    ''' </summary>
    Sub New(VersioneSchema As Version)
        ' The base constructor runs first. The assignments then set the object kind, the name that
        ' every script reads, and the creation version.
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ModelliHardwareDocumenti"
        ' The recorded creation version is 2.5.0, while the scripts overridden below are for
        ' 2.5.9, 3.0.0 and 3.5.0.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Result As String

            Result = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Result &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Result
        End Get
    End Property


    ''' <summary>
    ''' This is the 2.5.9 layout. A document belongs to a hardware model identified by type,
    ''' producer and model. ImageDocumento is the image type, and NomeDocumento uses an explicit
    ''' Latin1_General_CI_AS collation, so comparisons on it are case- and accent-insensitive.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String

        Return " (" &
                    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    "	[SIDTipoHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDModelloHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
                    "	[NomeDocumento] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," &
                    "	[IsLink] [bit] NOT NULL," &
                    "	[ImageDocumento] [image] NOT NULL," &
                    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    "	[DataModifica] [datetime] NOT NULL," &
                    " ) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        ' The clustered key is organization, type, producer, model, document. All documents of one
        ' model sit together, and two documents of the same model differ only in SIDDocumento. A
        ' repeated full key fails because IGNORE_DUP_KEY is OFF.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "	  [SIDOrganizzazione] ASC," &
                    "	  [SIDTipoHardware] ASC," &
                    "	  [SIDProduttoreHardware] ASC," &
                    "	  [SIDModelloHardware] ASC," &
                    "	  [SIDDocumento] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(2, 5, 9)


        ' The text the base 2.5.9 method returns is discarded. Only this class's column list and
        ' constraint form the script.
        MyBase.ScriptServicePack_2_5_9()

        Creazione = ScriptCreazioneColonne_2_5_9()

        Constraint = ScriptAggiuntaConstraint_2_5_9()

        ' No line breaks are added between fragments, so each fragment's leading spaces keep
        ' keywords apart.
        Script = "  BEGIN TRANSACTION"

        ' Both names are upper-cased, so case does not matter. A match on any object type in
        ' sys.objects counts as existing.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The resulting text is CREATE TABLE dbo.ModelliHardwareDocumenti ( ... ) ON [PRIMARY],
        ' followed directly by ALTER TABLE dbo.ModelliHardwareDocumenti ADD CONSTRAINT
        ' PK_ModelliHardwareDocumenti.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' Existing tables are not changed. A table first created by the 2.5.9 script keeps its
        ' image column and explicit collation, because the later scripts also only print in this
        ' branch.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        ' This is the 3.0.0 layout. ImageDocumento becomes varbinary(MAX), and NomeDocumento drops
        ' the COLLATE clause and so follows the database default. These differences take effect
        ' only when the table is created by this script.
        Return " (" &
                    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    "	[SIDTipoHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDModelloHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
                    "	[NomeDocumento] [char](255) NOT NULL," &
                    "	[IsLink] [bit] NOT NULL," &
                    "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
                    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    "	[DataModifica] [datetime] NOT NULL" &
                    "	) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String


        ' The five-column key is unchanged from 2.5.9, so row identity is the same whichever
        ' script created the table.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDTipoHardware] ASC," &
                    "  [SIDProduttoreHardware] ASC," &
                    "  [SIDModelloHardware] ASC," &
                    "  [SIDDocumento] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


    End Function


    Public Overrides Function ScriptServicePack_3_0_0() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 0, 0)


        ' The base 3.0.0 return value is not kept. This method builds and returns its own script.
        MyBase.ScriptServicePack_3_0_0()

        Creazione = ScriptCreazioneColonne_3_0_0()

        Constraint = ScriptAggiuntaConstraint_3_0_0()

        Script = "  BEGIN TRANSACTION"

        ' This is the same case-insensitive existence check used by the other versions of this
        ' table.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The table and its primary key are created together inside one explicit transaction ended
        ' by COMMIT.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' If the object exists, the script only prints that 3.0.0 changes nothing. The existing
        ' columns are not compared with the list above.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        ' The 3.5.0 columns match the 3.0.0 list exactly, so a table created at either version is
        ' the same.
        Return " (" &
                    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    "	[SIDTipoHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDProduttoreHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDModelloHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
                    "	[NomeDocumento] [char](255) NOT NULL," &
                    "	[IsLink] [bit] NOT NULL," &
                    "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
                    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    "	[DataModifica] [datetime] NOT NULL" &
                    "	) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String


        ' The key for 3.5.0 repeats the five-column clustered key of the earlier versions.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDTipoHardware] ASC," &
                    "  [SIDProduttoreHardware] ASC," &
                    "  [SIDModelloHardware] ASC," &
                    "  [SIDDocumento] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 5, 0)


        ' The base 3.5.0 result is discarded. Only the 3.5.0 parts of this class reach the
        ' returned script.
        MyBase.ScriptServicePack_3_5_0()

        Creazione = ScriptCreazioneColonne_3_5_0()

        Constraint = ScriptAggiuntaConstraint_3_5_0()

        Script = "  BEGIN TRANSACTION"

        ' The lookup of the upper-cased name decides between creating the table and printing a
        ' message.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' With VersioneModifica at 3.5.0, the PRINT before this reads Versione 3.5.0 - Creazione
        ' oggetto ModelliHardwareDocumenti.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' When the table already exists from any earlier script, it is left as is and only the
        ' no-change message is printed.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


End Class
