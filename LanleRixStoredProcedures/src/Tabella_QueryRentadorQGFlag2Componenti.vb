' Generates the grant script and the create-if-absent script for a table holding one row per
' combination of a QGFlag2 identifier, an organization and a Flag2 identifier. Each row also
' records the last operator and change time. Each service-pack method builds its column list and
' primary-key statement through the matching helpers. It then wraps them in a transaction that
' runs CREATE TABLE and ALTER TABLE only when sys.objects has no object of this name. Since all
' three versions emit the same layout, later steps on an existing table only print a no-change
' message.
Imports LanleRix.StoredProcedures.TipoOggetto
''' <summary>
''' Defines the QueryRentadorQGFlag2Componenti table and the script each service pack runs for
''' it. Every version yields the same five columns and the same three-column clustered key.
''' </summary>
Public Class Tabella_QueryRentadorQGFlag2Componenti
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor receives the schema version. The name, type and creation version 2.5.0
    ''' are then set on the inherited fields that the scripts read.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "QueryRentadorQGFlag2Componenti"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#Region "INERITHED -> ElementoDatabase"
    ''' <summary>
    ''' The first GRANT ends in vbCr so the select grant starts on its own line. NomeOggetto
    ''' supplies the bracketed table name in both.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return ScriptGrant
        End Get
    End Property
#End Region

#Region "SERVICE PACK"
#Region "V 2.5.9"
    ''' <summary>
    ''' Column list with filegroup, meant to follow CREATE TABLE dbo.&lt;name&gt; directly. A tab
    ''' before each column keeps it apart from the preceding comma or parenthesis.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String = " ("
        Script &= vbTab & "[SIDQGFlag2] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDFlag2] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL,"
        Script &= " ) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Composite clustered key over three columns: a row is unique only by the full triple, so the
    ''' same SIDFlag2 can recur for another QGFlag2 or organization.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        ' Column order sets storage order: rows are clustered by SIDQGFlag2 first, then
        ' organization, then SIDFlag2.
        Script &= vbTab & "  [SIDQGFlag2] ASC,"
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDFlag2] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' The fragments are computed before assembly so the CREATE branch can concatenate them as
    ''' CREATE TABLE followed by ALTER TABLE ADD CONSTRAINT.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneServicePack As New Version(2, 5, 9)
        Dim Colonne_2_5_9 As String = ScriptCreazioneColonne_2_5_9()
        Dim Constraint_2_5_9 As String = ScriptAggiuntaConstraint_2_5_9()

        Dim ScriptTabella As String = "  BEGIN TRANSACTION"
        ' Upper-casing both sides makes the check case-insensitive. For example, an object named
        ' queryrentadorqgflag2componenti still counts as existing and skips creation.
        ScriptTabella &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptTabella &= "       CREATE TABLE dbo." & NomeOggetto & Colonne_2_5_9 & Constraint_2_5_9
        ScriptTabella &= "     END"
        ScriptTabella &= "   ELSE"
        ScriptTabella &= "     BEGIN"
        ' When the table already exists, only this message is printed, so a table with a different
        ' layout is left as it is.
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptTabella &= "     END"
        ScriptTabella &= " COMMIT"

        Return ScriptTabella
    End Function
#End Region

#Region "V 3.0.0"
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String = " ("
        ' Name and type brackets touch here, but they still delimit separate tokens, giving the
        ' same columns as the other versions.
        Script &= vbTab & "[SIDQGFlag2][uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDFlag2][uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica][datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Identical key columns, order and WITH options to the 2.5.9 helper.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDQGFlag2] ASC,"
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDFlag2] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Same assembly as 2.5.9; VersioneServicePack only changes the printed text to Versione 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()
        Dim VersioneServicePack As New Version(3, 0, 0)
        Dim Colonne_3_0_0 As String = ScriptCreazioneColonne_3_0_0()
        Dim Constraint_3_0_0 As String = ScriptAggiuntaConstraint_3_0_0()

        Dim ScriptTabella As String = "  BEGIN TRANSACTION"
        ScriptTabella &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptTabella &= "       CREATE TABLE dbo." & NomeOggetto & Colonne_3_0_0 & Constraint_3_0_0
        ScriptTabella &= "     END"
        ScriptTabella &= "   ELSE"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptTabella &= "     END"
        ScriptTabella &= " COMMIT"

        Return ScriptTabella
    End Function
#End Region

#Region "V 3.5.0"
    ''' <summary>
    ''' The 3.5.0 columns repeat the 3.0.0 ones, so a table built by any step has five NOT NULL
    ''' columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String = " ("
        Script &= vbTab & "[SIDQGFlag2] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDFlag2] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"
        Return Script
    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDQGFlag2] ASC,"
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDFlag2] ASC"
        ' With IGNORE_DUP_KEY OFF, inserting a triple that already exists fails with an error.
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Final step in the file: a database that already has the table gets only the 3.5.0 no-change
    ''' message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim VersioneServicePack As New Version(3, 5, 0)
        Dim Colonne_3_5_0 As String = ScriptCreazioneColonne_3_5_0()
        Dim Constraint_3_5_0 As String = ScriptAggiuntaConstraint_3_5_0()

        Dim ScriptTabella As String = "  BEGIN TRANSACTION"
        ScriptTabella &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptTabella &= "       CREATE TABLE dbo." & NomeOggetto & Colonne_3_5_0 & Constraint_3_5_0
        ScriptTabella &= "     END"
        ScriptTabella &= "   ELSE"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptTabella &= "     END"
        ScriptTabella &= " COMMIT"

        Return ScriptTabella
    End Function
#End Region
#End Region

End Class
