''' <summary>
''' Oggetto database che rappresenta la tabella StoricoChiamateLogModifiche
''' </summary>
Public Class Tabella_StoricoChiamateLogModifiche
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the target schema version to the base and records that this object is a table named
    ''' StoricoChiamateLogModifiche, first created at version 3.0.0. Every script below reads this
    ''' name through NomeOggetto.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "StoricoChiamateLogModifiche"
        VersioneDiCreazione_inherited = New Version(3, 0, 0)
    End Sub

    ''' <summary>
    ''' Builds two statements joined only by a carriage return. View definition goes to the
    ''' UtentiPublic role and select goes to the supervisor, operator and call-center roles. No
    ''' insert, update or delete right is granted here.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim strSqlTesto As String
            strSqlTesto = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            strSqlTesto = strSqlTesto & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
            Return strSqlTesto
        End Get
    End Property

    ''' <summary>
    ''' Returns only the column list in parentheses, with a leading space, so callers can append it
    ''' right after "CREATE TABLE dbo.&lt;name&gt;". It ends with the filegroup clause.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim strSQL As String
        strSQL = " (" &
                 "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 "	[AnnoRiferimento] [smallint] NOT NULL," &
                 "	[NumeroChiamata] [int] NOT NULL," &
                 "	[ProgressivoModifica] [int] NOT NULL," &
                 "	[DataModifica] [datetime] NOT NULL," &
                 "	[SIDOperatoreModifica] [varbinary](85) NOT NULL" &
                 "	) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' The clustered key makes ProgressivoModifica unique within one organization, year and call.
    ''' With IGNORE_DUP_KEY OFF, a duplicate insert fails instead of being skipped.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim strSQL As String
        strSQL = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SIDOrganizzazione] ASC," &
                 "  [AnnoRiferimento] ASC," &
                 "  [NumeroChiamata] ASC," &
                 "  [ProgressivoModifica] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return strSQL
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()
        Dim VersioneCorrente As New Version(3, 0, 0)
        Dim strColonne As String = Me.ScriptCreazioneColonne_3_0_0
        Dim strConstraint As String = Me.ScriptAggiuntaConstraint_3_0_0

        'Scrittura dello script
        Dim strSQL As String
        ' The fragments carry no line breaks, so each one begins with spaces to keep keywords
        ' apart. The existence test upper-cases the name before comparing it with sys.objects, so
        ' it matches in any case and whatever the type of the existing object.
        strSQL = "  BEGIN TRANSACTION"
        strSQL &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        strSQL &= "       CREATE TABLE dbo." & Me.NomeOggetto & strColonne & strConstraint
        strSQL &= "     END"

        ' An existing table is left as it is, because 3.0.0 is the version in which this table is
        ' created.
        strSQL &= "   ELSE"
        strSQL &= "     BEGIN"
        strSQL &= "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        strSQL &= "     END"

        strSQL &= " COMMIT"
        Return strSQL
    End Function

#Region "Codice Versione 3.5.0"

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim strSQL As String
        strSQL = " (" &
                 "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                 "	[SIDTipoChiamata] [uniqueidentifier] NOT NULL," &
                 "	[AnnoRiferimento] [smallint] NOT NULL," &
                 "	[NumeroChiamata] [int] NOT NULL," &
                 "	[ProgressivoModifica] [int] NOT NULL," &
                 "	[DataModifica] [datetime] NOT NULL," &
                 "	[SIDOperatoreModifica] [varbinary](85) NOT NULL" &
                 "	) ON [PRIMARY]"
        Return strSQL
    End Function

    ''' <summary>
    ''' SIDTipoChiamata enters the key in second place, so the same organization, year and call
    ''' number may now repeat under different call types.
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
                 "  [ProgressivoModifica] ASC" &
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
        ' XACT_ABORT makes any runtime error roll back the whole transaction, so a failed copy
        ' cannot leave the original dropped or the Tmp_ table behind.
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

        ' The new layout is built as Tmp_<name> without its key. PK_<name> still belongs to the
        ' old table, and constraint names must be unique in the schema, so the key is added only
        ' after the rename.
        strSQL &= "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & strColonne

        strSQL &= "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
        strSQL &= "	        BEGIN"
        ' The INSERT is wrapped in EXEC so it is compiled only when this branch runs, and the
        ' quotes inside it are doubled. Every copied row gets the same fixed SIDTipoChiamata
        ' literal.
        strSQL &= "           EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
        strSQL &= "                   ProgressivoModifica, DataModifica, SIDOperatoreModifica)"
        strSQL &= "                   SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', AnnoRiferimento, NumeroChiamata,"
        strSQL &= "                   ProgressivoModifica, DataModifica, SIDOperatoreModifica"
        ' HOLDLOCK TABLOCKX keeps an exclusive table lock until COMMIT, so no row can change
        ' between the copy and the drop.
        strSQL &= "                     FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        strSQL &= "         END"

        strSQL &= "       DROP TABLE dbo." & Me.NomeOggetto
        strSQL &= "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
        ' The old keys were unique on four columns and the copy adds only one constant column, so
        ' the new five-column key finds no duplicates among the copied rows.
        strSQL &= "       " & strConstraint
        strSQL &= "     END"
        strSQL &= " COMMIT"
        Return strSQL
    End Function

#End Region

End Class
