''' <summary>
''' Oggetto database che rappresenta la tabella StoricoChiamateWorklog
''' </summary>
Public Class Tabella_StoricoChiamateWorklog
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Records the type TABELLA and the name StoricoChiamateWorklog. The creation version is 3.0.2,
    ''' so no 3.0.0 script is overridden here.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "StoricoChiamateWorklog"
        Me.VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    ''' <summary>
    ''' Select goes only to the supervisor and call-center roles; the operator role gets no grant in
    ''' this script.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strSqlTesto As String
            strSqlTesto = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strSqlTesto = strSqlTesto & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & CallCenterLanleRix & "]"
            Return strSqlTesto
        End Get
    End Property

    ''' <summary>
    ''' Every column is NOT NULL, so an insert must supply all ten values.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim strSQL As String
        strSQL = " (" &
                 "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 "	[AnnoRiferimento] [smallint] NOT NULL," &
                 "	[NumeroChiamata] [int] NOT NULL," &
                 "	[DataCreazione] [datetime] NOT NULL," &
                 " [SIDGruppoSupporto] [uniqueidentifier] NOT NULL," &
                 "	[SIDOperatore] [uniqueidentifier] NOT NULL," &
                 "	[SIDTipoWorkInfo] [uniqueidentifier] NOT NULL," &
                 "	[TestoWorkInfo] [varchar](MAX) NOT NULL," &
                 " [SIDOperatoreModifica][varbinary](85) NOT NULL," &
                 " [DataModifica] [datetime] NOT NULL" &
                 "	) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' The key covers organization, year, call and DataCreazione, so two entries on one call with
    ''' the same datetime collide. Datetime stores time in steps of about 3 ms, so entries written
    ''' within the same few milliseconds conflict.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim strSQL As String
        strSQL = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC," &
                 "  [DataCreazione] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' This is a create-only script: the table first appears in 3.0.2, so an existing table is left
    ''' unchanged. Columns and constraint are concatenated directly, and the leading space of the
    ''' constraint text keeps the two statements apart.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        MyBase.ScriptServicePack_3_0_2()
        Dim VersioneCorrente As New Version(3, 0, 2)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_0_2
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_0_2

        'Scrittura dello script
        Dim strSQL As String
        strSQL = "  BEGIN TRANSACTION"
        strSQL &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        strSQL &= "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        strSQL &= "     END"

        strSQL &= "   ELSE"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        strSQL &= "     END"

        strSQL &= " COMMIT"
        Return strSQL
    End Function

#Region "Codice Versione 3.5.0"

    ''' <summary>
    ''' The 3.5.0 layout drops SIDGruppoSupporto, SIDOperatore, SIDTipoWorkInfo and DataModifica. It
    ''' adds SIDTipoChiamata, SIDUnico, SwPublic and SIDOperatoreCreazione, which is varbinary(85)
    ''' like the SIDOperatoreModifica it is filled from.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim strSQL As String
        strSQL = " (" &
                 "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 "	[SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
                 "	[AnnoRiferimento] [smallint] NOT NULL," &
                 "	[NumeroChiamata] [int] NOT NULL," &
                 "	[DataCreazione] [datetime] NOT NULL," &
                 " [SIDUnico] [uniqueidentifier] NOT NULL," &
                 "	[TestoWorkInfo] [varchar](MAX) NOT NULL," &
                 " [SwPublic] [bit] NOT NULL," &
                 " [SIDOperatoreCreazione] [varbinary](85) NOT NULL" &
                 "	) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' SIDUnico is the last key column, so two entries with the same call and DataCreazione no
    ''' longer collide as long as their SIDUnico values differ.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim strSQL As String
        strSQL = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [SIDTipoChiamata] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC," &
                 "  [DataCreazione] ASC," &
                 "  [SIDUnico] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strSQL
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        'Scrittura dello script
        Dim strSQL As String
        ' XACT_ABORT inside one transaction makes the create-or-rebuild all or nothing.
        strSQL = "  SET XACT_ABORT ON"
        strSQL &= "  BEGIN TRANSACTION"
        strSQL &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        strSQL &= "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne
        strSQL &= "       " & strConstraint
        strSQL &= "     END"
        strSQL &= "   ELSE"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Version " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"

        ' Tmp_ is created without its key, because PK_<name> becomes free only after the original
        ' table is dropped.
        strSQL &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & strColonne

        strSQL &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
        strSQL &= "	        BEGIN"
        ' The copy runs inside EXEC with doubled quotes. The four dropped columns are not read, so
        ' their data does not reach the new table.
        strSQL &= "           EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, DataCreazione,"
        strSQL &= "                   SIDUnico, TestoWorkInfo, SwPublic, SIDOperatoreCreazione)"
        strSQL &= "                   SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', AnnoRiferimento, NumeroChiamata, DataCreazione,"
        ' Guid.NewGuid runs once in VB while the script text is built, so every copied row gets
        ' the same SIDUnico. Uniqueness still holds because the old four-column key lies inside
        ' the new one. Each call of this method yields a different value. SwPublic is 0 for all
        ' copied rows.
        strSQL &= "                     ''" & System.Guid.NewGuid().ToString & "'', TestoWorkInfo, 0, SIDOperatoreModifica"
        strSQL &= "                     FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        strSQL &= "         END"

        ' Drops the original, renames Tmp_ back to the original name, then adds the key named
        ' PK_<name>.
        strSQL &= "       DROP TABLE dbo." & Me.NomeOggetto
        strSQL &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
        strSQL &= "       " & strConstraint
        strSQL &= "     END"
        strSQL &= " COMMIT"
        Return strSQL
    End Function

#End Region

End Class
