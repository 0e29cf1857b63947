''' <summary>
''' Builds the SQL Server scripts for a table with one row per organization, hardware and profile
''' name: grants, the column list, the primary-key statement and the 3.5.0 upgrade.
''' ScriptServicePack_3_5_0 takes the column and constraint fragments from the two script functions
''' and wraps them in one transaction. That transaction creates the table only when no object of
''' that name exists, and otherwise just prints that nothing changed. The name set in the
''' constructor is spliced into every generated statement.
''' </summary>
Public Class Tabella_HardwareProfiliLocali
    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareProfiliLocali"

        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            ' Two statements joined by a carriage return. View definition goes to the role named
            ' by FunzioniComuni35.UtentiPublic, and select goes only to the supervisor and
            ' operator roles.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        Script = " (" &
                "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                "	[SIDHardware] [uniqueidentifier] NOT NULL," &
                "	[NomeProfilo] [nchar](100) NOT NULL," &
                " [AggiornamentoAutomatico] [bit] NOT NULL," &
                "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                "	[DataModifica] [datetime] NOT NULL" &
                "	) ON [PRIMARY]"

        Return Script

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        ' This text is appended straight after the CREATE TABLE text, so it runs as a second
        ' statement once the table exists. Here it yields PK_HardwareProfiliLocali on
        ' (SIDOrganizzazione, SIDHardware, NomeProfilo), so a hardware holds at most one row per
        ' profile name in an organization.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                "  (" &
                "	  [SIDOrganizzazione] ASC," &
                "	  [SIDHardware] ASC," &
                "		[NomeProfilo] ASC" &
                "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim Script As String

        Dim VersioneInCorso As New Version(3, 5, 0)

        Dim ScriptColonne As String

        Dim ScriptConstraint As String

        ScriptColonne = ScriptCreazioneColonne_3_5_0()

        ScriptConstraint = ScriptAggiuntaConstraint_3_5_0()

        Script = "  BEGIN TRANSACTION"

        ' Fragments are joined with no line breaks, so each one starts with spaces to keep its
        ' keywords apart. The name is compared upper-cased, here HARDWAREPROFILILOCALI, against
        ' every row of sys.objects.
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

End Class
