''' <summary>
''' Holds the version-by-version SQL Server scripts for a table with one row per organization,
''' hardware and modification time. It covers versions 2.5.9, 3.0.0 and 3.5.0, and each version has
''' a column function, a constraint function and a service-pack function. Every service-pack
''' function calls its base version first, then wraps the two fragments in a transaction that
''' creates the table only when no object of that name exists. All three versions produce the same
''' columns and key, so after any one of them has run, the later ones only print a no-change
''' message.
''' </summary>
Public Class Tabella_StoricoTrasferimenti
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "StoricoTrasferimenti"

        ' This is the creation version recorded for the table. The scripts in this class start
        ' from 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            ' Grants view definition to the role named by FunzioniComuni35.UtentiPublic, then a
            ' carriage return, then select for the supervisor, operator and call-center roles.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

#Region "Versioni precedenti Lanlerix"

    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        ' SIDPostazioneDa and SIDPostazioneA are both NOT NULL, so every row must carry both
        ' identifiers. SIDOperatoreModifica is sized varbinary(85), the size of a SQL Server
        ' security identifier.
        Script = " (" &
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 " [SIDHardware] [uniqueidentifier] NOT NULL," &
                 " [DataModifica] [datetime] NOT NULL," &
                 " [SIDPostazioneDa] [uniqueidentifier] NOT NULL," &
                 " [SIDPostazioneA] [uniqueidentifier] NOT NULL," &
                 " [CausaleTrasferimento] [char](100) NOT NULL," &
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                 " ) ON [PRIMARY]"

        Return Script

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        ' DataModifica is part of the key, so one hardware can have many rows told apart by time.
        ' datetime rounds to about 3 ms ticks (.000, .003, .007). Two writes for the same
        ' organization and hardware in the same tick collide, and the second one fails because
        ' IGNORE_DUP_KEY is OFF.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "   [SIDOrganizzazione] ASC," &
                 "   [SIDHardware] ASC," &
                 "   [DataModifica] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The base version runs first. The script returned here is built only from this class's own
    ''' fragments.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim Script As String

        ' This value is used only in the PRINT texts, where it shows as 2.5.9.
        Dim VersioneInCorso As New Version(2, 5, 9)

        Dim ScriptColonne As String

        Dim ScriptConstraint As String

        ScriptColonne = ScriptCreazioneColonne_2_5_9()

        ScriptConstraint = ScriptAggiuntaConstraint_2_5_9()

        Script = "  BEGIN TRANSACTION"

        ' The name is matched upper-cased against any object in sys.objects, whatever its schema.
        ' An existing object therefore sends the script to the no-change branch.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' The CREATE TABLE text is followed directly by the ALTER TABLE from
        ' ScriptAggiuntaConstraint_2_5_9. The key is therefore added inside the same transaction,
        ' right after the table exists.
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint

        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"


        Script = Script & "     END"

        Script = Script & " COMMIT"


        Return Script
    End Function

#End Region

#Region "Versione 3.0.0"

    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String

        ' These are the same columns, types and order as in 2.5.9. The missing space between a
        ' bracketed name and its type makes no difference to T-SQL.
        Script = " (" &
                 " [SIDOrganizzazione][uniqueidentifier] NOT NULL," &
                 " [SIDHardware][uniqueidentifier] NOT NULL," &
                 " [DataModifica][datetime] NOT NULL," &
                 " [SIDPostazioneDa][uniqueidentifier] NOT NULL," &
                 " [SIDPostazioneA][uniqueidentifier] NOT NULL," &
                 " [CausaleTrasferimento][char](100) NOT NULL," &
                 " [SIDOperatoreModifica][varbinary](85) NOT NULL" &
                 "	) ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String

        ' The key is the same as in 2.5.9, so the constraint is again named
        ' PK_StoricoTrasferimenti.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                "  (" &
                "  [SIDOrganizzazione] ASC," &
                "  [SIDHardware] ASC," &
                "  [DataModifica] ASC" &
                "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' This follows the same steps as the 2.5.9 script. Only the version shown in the PRINT texts
    ''' and the fragment functions it calls are different.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()

        Dim Script As String

        Dim VersioneInCorso As New Version(3, 0, 0)

        Dim ScriptColonne As String

        Dim ScriptConstraint As String

        ScriptColonne = ScriptCreazioneColonne_3_0_0()

        ScriptConstraint = ScriptAggiuntaConstraint_3_0_0()

        Script = "  BEGIN TRANSACTION"

        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint

        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"


        Script = Script & "     END"

        Script = Script & " COMMIT"

        Return Script
    End Function

#End Region

#Region "Versione 3.5.0"

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        ' This definition matches 3.0.0 column for column. An upgrade therefore has nothing to
        ' migrate, and an existing table only gets the no-change message.
        Script = " (" &
                 " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 " [SIDHardware] [uniqueidentifier] NOT NULL," &
                 " [DataModifica] [datetime] NOT NULL," &
                 " [SIDPostazioneDa] [uniqueidentifier] NOT NULL," &
                 " [SIDPostazioneA] [uniqueidentifier] NOT NULL," &
                 " [CausaleTrasferimento] [char](100) NOT NULL," &
                 " [SIDOperatoreModifica] [varbinary](85) NOT NULL" &
                 "	) ON [PRIMARY]"

        Return Script
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        ' The key (SIDOrganizzazione, SIDHardware, DataModifica) is unchanged from the earlier
        ' versions.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                "  (" &
                "  [SIDOrganizzazione] ASC," &
                "  [SIDHardware] ASC," &
                "  [DataModifica] ASC" &
                "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The base 3.5.0 step runs before this script is assembled.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim Script As String

        Dim VersioneInCorso As New Version(3, 5, 0)

        Dim ScriptColonne As String

        Dim ScriptConstraint As String

        ScriptColonne = ScriptCreazioneColonne_3_5_0()

        ScriptConstraint = ScriptAggiuntaConstraint_3_5_0()

        Script = "  BEGIN TRANSACTION"

        ' If the table already exists from 2.5.9 or 3.0.0, this test sends execution to the ELSE
        ' branch, which only prints.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint

        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"


        Script = Script & "     END"

        Script = Script & " COMMIT"

        Return Script
    End Function

#End Region

End Class
