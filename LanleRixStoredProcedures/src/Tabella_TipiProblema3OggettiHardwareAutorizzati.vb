''' <summary>
''' Generates the T-SQL for the TipiProblema3OggettiHardwareAutorizzati table, introduced at 3.5.0:
''' its grants, its columns and a five-column primary key. ScriptServicePack_3_5_0 joins the column
''' and constraint texts inside one transaction and creates the table only if no object with that
''' name exists; otherwise it only prints a message.
''' </summary>
Public Class Tabella_TipiProblema3OggettiHardwareAutorizzati
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Stores the object kind, the table name and the creation version 3.5.0 in the inherited
    ''' fields after the base constructor receives the schema version.
    ''' </summary>
    Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema3OggettiHardwareAutorizzati"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' VIEW DEFINITION goes to the public-users principal. SELECT goes to the supervisor, operator,
    ''' call-center and connector principals, with a carriage return between the two statements.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim BufferScritturaScript As String
            BufferScritturaScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            BufferScritturaScript &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return BufferScritturaScript
        End Get
    End Property

    ''' <summary>
    ''' Returns the column list, starting with " (", for appending after the table name. It stores
    ''' all three problem-type levels, so a level-3 type is always recorded together with its
    ''' level-1 and level-2 ids.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        ScriptCreazioneColonne_3_5_0 = " (" &
                    " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
                    " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
                    " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," &
                    " [SIDHardware] [uniqueidentifier] NOT NULL," &
                    " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    " [DataModifica] [datetime] NOT NULL" &
                    ControlChars.Tab & ") ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' The clustered key covers the organization, all three type levels and the hardware item, in
    ''' that order, so rows sort by organization first. A duplicate raises an error because
    ''' IGNORE_DUP_KEY is OFF.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        ScriptAggiuntaConstraint_3_5_0 = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                    "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDTipoProblema1] ASC," &
                    "  [SIDTipoProblema2] ASC," &
                    "  [SIDTipoProblema3] ASC," &
                    "  [SIDHardware] ASC" &
                    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Create-only step: an existing table is not altered. The base call's return value is
    ''' discarded.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim VersioneServicePack As New Version(3, 5, 0)

        Dim BufferScritturaScript As String

        Dim ScriptCreazioneColonneRitornato As String
        ScriptCreazioneColonneRitornato = ScriptCreazioneColonne_3_5_0()
        Dim ScriptAggiuntaConstraintRitornato As String
        ScriptAggiuntaConstraintRitornato = ScriptAggiuntaConstraint_3_5_0()

        BufferScritturaScript = "  BEGIN TRANSACTION"

        ' The name is matched upper-case against sys.objects with no schema or type filter.
        BufferScritturaScript &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper() & "')"
        BufferScritturaScript &= "     BEGIN"
        BufferScritturaScript &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' CREATE TABLE and the primary key run in the same transaction and commit together.
        BufferScritturaScript &= "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonneRitornato & ScriptAggiuntaConstraintRitornato
        BufferScritturaScript &= "     END"
        BufferScritturaScript &= "   ELSE"
        BufferScritturaScript &= "     BEGIN"
        BufferScritturaScript &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        BufferScritturaScript &= "     END"
        BufferScritturaScript &= " COMMIT"

        Return BufferScritturaScript
    End Function

End Class
