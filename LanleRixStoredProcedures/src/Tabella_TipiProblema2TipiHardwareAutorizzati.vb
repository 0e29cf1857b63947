''' <summary>
''' Emits SQL Server scripts for a table keyed by six SIDs, from SIDOrganizzazione through
''' SIDModelloHardware, plus SIDOperatoreModifica and DataModifica. The constructor sets the name
''' and version that the other members read. ScriptServicePack_3_5_0 assembles CREATE TABLE from
''' ScriptCreazioneColonne_3_5_0 and the key from ScriptAggiuntaConstraint_3_5_0 inside a
''' transaction, and skips both when the name already exists. ScriptGrant holds the permissions,
''' which are applied separately.
''' </summary>
Public Class Tabella_TipiProblema2TipiHardwareAutorizzati
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema2TipiHardwareAutorizzati"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ScriptCorpo As String = ""

            ScriptCorpo = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Select goes to the four principals taken from FunzioniComuni35, while UtentiPublic
            ' gets only view definition. No write rights are granted here.
            ScriptCorpo &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ScriptCorpo
        End Get
    End Property

    ''' <summary>
    ''' The leading space and opening parenthesis let this text follow the table name directly. The
    ''' trailing ON [PRIMARY] creates the table on the primary filegroup before the key is added.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptCorpo As String = " (" _
        & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDProduttoreHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDModelloHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
        & " [DataModifica] [datetime] NOT NULL" _
        & vbTab & ") ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    ''' <summary>
    ''' This is a six-column clustered key in the order listed. Adding or reordering a column here
    ''' also requires a matching NOT NULL column in ScriptCreazioneColonne_3_5_0.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptCorpo As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoProblema2] ASC," _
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
        ' The guard tests only the name, so an existing table with an older column layout is
        ' neither compared nor altered.
        ScriptCorpo &= " " & "  IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ScriptCorpo &= " " & "      CREATE TABLE dbo." & Me.NomeOggetto & ScriptColonne & ScriptConstraint
        ScriptCorpo &= " " & "    END"
        ' The ELSE branch only prints, so rerunning the script leaves existing rows and structure
        ' as they are.
        ScriptCorpo &= " " & "  ELSE"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "COMMIT"

        Return ScriptCorpo
    End Function

End Class
