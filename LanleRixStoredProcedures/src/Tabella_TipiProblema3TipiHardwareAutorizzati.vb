''' <summary>
''' Builds the SQL Server create and grant scripts for a table keyed by seven SIDs, from
''' SIDOrganizzazione to SIDModelloHardware, plus SIDOperatoreModifica and DataModifica. The
''' constructor sets the name and version. ScriptServicePack_3_5_0 combines
''' ScriptCreazioneColonne_3_5_0 and ScriptAggiuntaConstraint_3_5_0 into a transaction guarded by an
''' existence test, and ScriptGrant gives read permissions. The creation script must run before the
''' grant script, which names the table.
''' </summary>
Public Class Tabella_TipiProblema3TipiHardwareAutorizzati
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema3TipiHardwareAutorizzati"
        ' The creation version and the VersioneCorrente literal in ScriptServicePack_3_5_0 are
        ' both 3.5.0 but are set separately, so they must be changed together.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ScriptCorpo As String = ""

            ScriptCorpo = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptCorpo &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ScriptCorpo
        End Get
    End Property

    ''' <summary>
    ''' All nine columns are NOT NULL. The first seven are the key columns listed in
    ''' ScriptAggiuntaConstraint_3_5_0, in the same order.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptCorpo As String = " (" _
        & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDProduttoreHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDModelloHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
        & " [DataModifica] [datetime] NOT NULL" _
        & vbTab & ") ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    ''' <summary>
    ''' The clustered index orders rows by SIDOrganizzazione, then SIDTipoProblema1 to 3, then
    ''' SIDTipoHardware, SIDProduttoreHardware and SIDModelloHardware. Because IGNORE_DUP_KEY = OFF,
    ''' a repeat of all seven values is an error.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptCorpo As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoProblema2] ASC," _
            & "  [SIDTipoProblema3] ASC," _
            & "  [SIDTipoHardware] ASC," _
            & "  [SIDProduttoreHardware] ASC," _
            & "  [SIDModelloHardware] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim ScriptCorpo As String = ""
        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ScriptCorpo = " " & " BEGIN TRANSACTION"
        ' The check looks up the name in sys.objects and is case-insensitive through upper() and
        ' ToUpper.
        ScriptCorpo &= " " & "  IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' The ALTER TABLE follows with only its leading space as separator, so both statements run
        ' inside the IF branch's BEGIN...END.
        ScriptCorpo &= " " & "      CREATE TABLE dbo." & Me.NomeOggetto & ScriptColonne & ScriptConstraint
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "  ELSE"
        ScriptCorpo &= " " & "    BEGIN"
        ' For an existing table only this message is printed, and its structure and rows stay
        ' unchanged.
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "COMMIT"

        Return ScriptCorpo
    End Function

End Class
