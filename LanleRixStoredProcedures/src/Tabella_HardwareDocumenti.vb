''' <summary>
''' Questa classe gestisce la definizione della tabella HardwareDocumenti
''' </summary>
Public Class Tabella_HardwareDocumenti
    Inherits ElementoDatabaseGenerico



    ''' <summary>
    ''' lista dei documenti
    ''' </summary>
    Sub New(VersioneSchema As Version)
        ' After the base constructor, the inherited fields are set. They hold the object kind, the
        ' name read by every script, and the creation version.
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareDocumenti"
        ' The creation version recorded is 2.5.0, while the scripts this class overrides are for
        ' 2.5.9, 3.0.0 and 3.5.0.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Result As String

            Result = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' ConnettoriLanleRix also gets select here, on top of the roles granted on the other
            ' document tables.
            Result &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return Result
        End Get
    End Property


    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String


        ' This is the 2.5.9 layout. ImageDocumento uses the image type, and NomeDocumento carries
        ' an explicit Latin1_General_CI_AS collation, so name comparisons on that column are case-
        ' and accent-insensitive regardless of the database default.
        Return " (" &
                    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    "	[SIDHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
                    "	[NomeDocumento] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," &
                    "	[IsLink] [bit] NOT NULL," &
                    "	[ImageDocumento] [image] NOT NULL," &
                    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    "	[DataModifica] [datetime] NOT NULL," &
                    " ) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String

        ' The clustered key is organization, hardware, document, in that order. A second document
        ' for the same hardware in the same organization must differ in SIDDocumento, or the
        ' insert fails because IGNORE_DUP_KEY is OFF.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "	  [SIDOrganizzazione] ASC," &
                    "	  [SIDHardware] ASC," &
                    "	  [SIDDocumento] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(2, 5, 9)


        ' The base version's return value is not used. The script comes only from the 2.5.9 parts
        ' of this class.
        MyBase.ScriptServicePack_2_5_9()

        Creazione = ScriptCreazioneColonne_2_5_9()

        Constraint = ScriptAggiuntaConstraint_2_5_9()

        ' The fragments are concatenated with no line breaks, so each one's leading spaces are
        ' what separate the SQL tokens.
        Script = "  BEGIN TRANSACTION"

        ' Both sides are upper-cased, so HardwareDocumenti matches regardless of case. Any object
        ' of that name in sys.objects, of any type, counts as existing.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' For example, this produces CREATE TABLE dbo.HardwareDocumenti ( ... ) ON [PRIMARY]
        ' followed immediately by ALTER TABLE dbo.HardwareDocumenti ADD CONSTRAINT
        ' PK_HardwareDocumenti.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' An existing table is left untouched. A table first created by this 2.5.9 script
        ' therefore keeps its image column and explicit collation through the later scripts too,
        ' since they also only print a message in this branch.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        ' This is the 3.0.0 layout. ImageDocumento becomes varbinary(MAX), and NomeDocumento has
        ' no COLLATE clause, so it takes the database default collation. This only applies when
        ' the table is created by this script.
        Return " (" &
                    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    "	[SIDHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
                    "	[NomeDocumento] [char](255) NOT NULL," &
                    "	[IsLink] [bit] NOT NULL," &
                    "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
                    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    "	[DataModifica] [datetime] NOT NULL" &
                    "	) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String

        ' The key is identical to the 2.5.9 one, so the row identity does not depend on which
        ' script created the table.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDHardware] ASC," &
                    "  [SIDDocumento] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptServicePack_3_0_0() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 0, 0)


        ' The text returned by the base 3.0.0 method is discarded. This override builds its own
        ' script.
        MyBase.ScriptServicePack_3_0_0()

        Creazione = ScriptCreazioneColonne_3_0_0()

        Constraint = ScriptAggiuntaConstraint_3_0_0()

        Script = "  BEGIN TRANSACTION"

        ' The same case-insensitive existence check as the other versions decides between creating
        ' and reporting.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The creation and the primary key are issued together inside one transaction that ends
        ' with COMMIT.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' When the table exists, the script prints that 3.0.0 changes nothing and does not compare
        ' the existing columns with the list above.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        ' The 3.5.0 column list is the same as the 3.0.0 one, so a table created at either version
        ' has identical columns.
        Return " (" &
                    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    "	[SIDHardware] [uniqueidentifier] NOT NULL," &
                    "	[SIDDocumento] [uniqueidentifier] NOT NULL," &
                    "	[NomeDocumento] [char](255) NOT NULL," &
                    "	[IsLink] [bit] NOT NULL," &
                    "	[ImageDocumento] [varbinary](MAX) NOT NULL," &
                    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    "	[DataModifica] [datetime] NOT NULL" &
                    "	) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

        ' The 3.5.0 key repeats the three-column clustered key of the earlier versions.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDHardware] ASC," &
                    "  [SIDDocumento] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 5, 0)


        ' The base 3.5.0 result is not kept. The returned script is assembled only from the 3.5.0
        ' column list and constraint.
        MyBase.ScriptServicePack_3_5_0()

        Creazione = ScriptCreazioneColonne_3_5_0()

        Constraint = ScriptAggiuntaConstraint_3_5_0()

        Script = "  BEGIN TRANSACTION"

        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' With VersioneModifica at 3.5.0, the PRINT above reads Versione 3.5.0 - Creazione oggetto
        ' HardwareDocumenti before this statement creates the table.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' If the table already exists, only a message is printed, whichever earlier script built
        ' it.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


End Class
