' Generates grant and create-if-absent scripts for a table with one row per combination of a
' QGFlag3 identifier, an organization and a Flag3 identifier. Each row also records the last
' operator and change time. Each service-pack method takes its column list and primary-key
' statement from the same-version helpers. It wraps them in a transaction that creates the table
' only when sys.objects holds no object of that name. All three versions emit the same five
' columns and three-column key, so the first version run on a database without the table creates
' it and the rest print a no-change message.
Imports LanleRix.StoredProcedures.TipoOggetto
''' <summary>
''' Defines the QueryRentadorQGFlag3Componenti table. Its layout matches the Flag2 variant, with
''' Flag3 keys in place of Flag2 ones.
''' </summary>
Public Class Tabella_QueryRentadorQGFlag3Componenti
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' These inherited fields are set after the base constructor. The table name here drives
    ''' identifiers, the key name and messages in every script.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "QueryRentadorQGFlag3Componenti"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#Region "INERITHED -> ElementoDatabase"
    ''' <summary>
    ''' Two GRANT statements split by vbCr: view definition to one principal, then select to three
    ''' others on the same dbo table.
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
    ''' Column list to be appended directly after CREATE TABLE dbo.&lt;name&gt;. Tabs separate the
    ''' fragments since no line breaks are added.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String = " ("
        Script &= vbTab & "[SIDQGFlag3] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL,"
        Script &= " ) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' The key name is PK_ plus the table name, e.g. PK_QueryRentadorQGFlag3Componenti. Uniqueness
    ''' applies to the whole triple, so a SIDFlag3 may repeat under another QGFlag3 or organization.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        ' The order of key columns is the storage order: SIDQGFlag3, then organization, then
        ' SIDFlag3.
        Script &= vbTab & "  [SIDQGFlag3] ASC,"
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDFlag3] ASC"
        ' With IGNORE_DUP_KEY OFF, an insert of an existing triple fails with an error.
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Builds the fragments first, then splices them into one IF NOT EXISTS block, so the key
    ''' statement runs only when the table was just created.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneServicePack As New Version(2, 5, 9)
        Dim Colonne_2_5_9 As String = ScriptCreazioneColonne_2_5_9()
        Dim Constraint_2_5_9 As String = ScriptAggiuntaConstraint_2_5_9()

        Dim ScriptTabella As String = "  BEGIN TRANSACTION"
        ' Case-insensitive, name-only match across sys.objects: for example,
        ' QUERYRENTADORQGFLAG3COMPONENTI in any schema counts as existing.
        ScriptTabella &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptTabella &= "       CREATE TABLE dbo." & NomeOggetto & Colonne_2_5_9 & Constraint_2_5_9
        ScriptTabella &= "     END"
        ScriptTabella &= "   ELSE"
        ScriptTabella &= "     BEGIN"
        ' With the table present, only this message is printed; no column or key change is
        ' attempted.
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptTabella &= "     END"
        ScriptTabella &= " COMMIT"

        Return ScriptTabella
    End Function
#End Region

#Region "V 3.0.0"
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String = " ("
        ' Name and type brackets are adjacent here but remain separate tokens, so the layout
        ' equals the other versions.
        Script &= vbTab & "[SIDQGFlag3][uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDFlag3][uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica][datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Same key columns, order and options as 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDQGFlag3] ASC,"
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDFlag3] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Same flow as 2.5.9, with 3.0.0 fragments and messages.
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
    ''' The 3.5.0 columns repeat the 3.0.0 ones, with a space between name and type.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String = " ("
        Script &= vbTab & "[SIDQGFlag3] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDFlag3] [uniqueidentifier] NOT NULL,"
        Script &= vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= vbTab & "[DataModifica] [datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"
        Return Script
    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= vbTab & "  [SIDQGFlag3] ASC,"
        Script &= vbTab & "  [SIDOrganizzazione] ASC,"
        Script &= vbTab & "  [SIDFlag3] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Final step: Version(3, 5, 0) prints as 3.5.0, and on an existing table only the no-change
    ''' message runs.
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
        ' COMMIT closes the transaction on both branches.
        ScriptTabella &= " COMMIT"

        Return ScriptTabella
    End Function
#End Region
#End Region

End Class
