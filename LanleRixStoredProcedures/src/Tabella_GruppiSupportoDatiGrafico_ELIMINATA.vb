' Describes the table GruppiSupportoDatiGrafico across schema versions and returns T-SQL text for
' each version step. The constructor records that the table is created at 2.5.0 and removed at
' 3.0.3. The 2.5.9 and 3.0.0 steps each join a column list and a primary-key statement into a
' CREATE TABLE that runs only if the table is absent, inside a transaction. The 3.0.3 step returns
' a plain DROP TABLE instead, and ScriptGrant supplies the permissions as separate text.
Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class Tabella_GruppiSupportoDatiGrafico_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor receives the schema version first, then the object kind, the name and
    ''' the creation and removal versions are stored on the base class.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
        MyBase.NomeOggetto_inherited = "GruppiSupportoDatiGrafico"
        MyBase.VersioneDiCreazione_inherited = New System.Version(2,5,0)
        MyBase.VersioneDiEliminazione_inherited = New System.Version(3,0,3)
    End Sub

    ''' <summary>
    ''' Returns two GRANT statements separated by a carriage return: view definition to
    ''' UtentiPublic, and select to SupervisoriLanleRix, OperatoriLanleRix and CallCenterLanleRix,
    ''' which come from the imported FunzioniComuni35 constants.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim s As String

            s = "grant view definition on [dbo].[" & MyBase.NomeOggetto() & "] to [" & UtentiPublic & "]" & vbCr
            s = s & "grant select on [dbo].[" & MyBase.NomeOggetto() & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return s

        End Get
    End Property

    ''' <summary>
    ''' The list starts with " (" because it is appended directly after "CREATE TABLE
    ''' dbo.&lt;name&gt;". The four key columns are NOT NULL, which SQL Server requires for columns
    ''' in a primary key.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDOperatoreNT] [varbinary](85) NOT NULL,"
        s = s & "	" & "[Data] [datetime] NOT NULL,"
        s = s & "	" & "[ChiamateAperteTotali] [int] NOT NULL,"
        s = s & "	" & "[ChiamateChiuseTotali] [int] NOT NULL,"
        s = s & "	" & "[ChiamateSospeseTotali] [int] NOT NULL,"
        s = s & " ) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Builds a separate ALTER TABLE statement that runs right after CREATE TABLE in the same BEGIN
    ''' block. The key name comes from the object name, giving PK_GruppiSupportoDatiGrafico, and the
    ''' clustered order is SIDOrganizzazione, SIDGruppoSupporto, SIDOperatoreNT, Data.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "	  [SIDOrganizzazione] ASC,"
        s = s & "	  [SIDGruppoSupporto] ASC,"
        s = s & "	  [SIDOperatoreNT] ASC,"
        s = s & "	  [Data] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' Wraps the check and the creation in BEGIN TRANSACTION/COMMIT. If the table already exists
    ''' when this runs, the script only prints the no-change message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String

        MyBase.ScriptServicePack_2_5_9()

        Dim versione As System.Version
        versione = New System.Version(2, 5, 9)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_2_5_9()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_2_5_9()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        ' Both sides of the comparison are upper-cased, so the match ignores case. It also ignores
        ' the object's type and schema: any object in sys.objects with this name counts as
        ' present.
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        ' Version.ToString on 2.5.9 gives "2.5.9", so the message reads "Versione 2.5.9 -
        ' Creazione oggetto GruppiSupportoDatiGrafico".
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_2_5_9 = s

    End Function

    ''' <summary>
    ''' Same seven columns as the 2.5.9 list. A database that reaches 3.0.0 with the table already
    ''' created gets no change from this step.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim s As String = ""

        s = s & " ("
        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDGruppoSupporto] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDOperatoreNT] [varbinary](85) NOT NULL,"
        s = s & "	" & "[Data] [datetime] NOT NULL,"
        s = s & "	" & "[ChiamateAperteTotali] [int] NOT NULL,"
        s = s & "	" & "[ChiamateChiuseTotali] [int] NOT NULL,"
        s = s & "	" & "[ChiamateSospeseTotali] [int] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDGruppoSupporto] ASC,"
        s = s & "  [SIDOperatoreNT] ASC,"
        s = s & "  [Data] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String

        MyBase.ScriptServicePack_3_0_0()

        Dim versione As System.Version
        versione = New System.Version(3, 0, 0)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_0_0()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_0_0()

        Dim s As String

        ' The guard is identical to the 2.5.9 step; only the version in the printed messages
        ' differs.
        s = "  BEGIN TRANSACTION"
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_3_0_0 = s

    End Function

    ''' <summary>
    ''' Returns empty because the 3.0.3 step removes the table instead of building it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_3() As String
        Return ""
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_3() As String
        Return ""
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String

        MyBase.ScriptServicePack_3_0_3()

        Dim versione As System.Version
        versione = New System.Version(3, 0, 3)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_0_3()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_0_3()

        Dim s As String

        ' Unlike the earlier steps, this drop has no existence check and no transaction. DROP
        ' TABLE raises an error if the table is absent, so the table must exist when this step
        ' runs.
        s = " DROP TABLE [dbo].[" & MyBase.NomeOggetto & "]"

        ScriptServicePack_3_0_3 = s

    End Function

End Class
