' Emits the grant script and the service-pack scripts for a lookup table keyed by a single
' SIDQGFlag3 identifier. The table also holds a fixed-width description and the last operator and
' change time. Every service-pack method gets its column list and key statement from the
' same-version helpers. It embeds them in a transaction that creates the table only when no object
' with this name exists in sys.objects. Versions 2.5.9, 3.0.0 and 3.5.0 describe the same four
' columns and key, so only the first step run against a database without the table actually
' creates it.
Imports LanleRix.StoredProcedures.TipoOggetto
''' <summary>
''' Defines the QueryRentadorQGFlag3 table: one row per SIDQGFlag3, with a description and the
''' last-change columns.
''' </summary>
Public Class Tabella_QueryRentadorQGFlag3
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The name assigned here is the table, key and message name in every script below.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "QueryRentadorQGFlag3"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#Region "INERITHED -> ElementoDatabase"
    ''' <summary>
    ''' Builds two statements separated by vbCr: view definition for one principal, then select for
    ''' three more.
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
     ''' The fragment starts at the opening parenthesis so it can follow CREATE TABLE
     ''' dbo.&lt;name&gt; with no further text.
     ''' </summary>
     Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim ScriptTabella As String = " ("
        ScriptTabella &= " [SIDQGFlag3] [uniqueidentifier] NOT NULL,"
        ' char(100) is fixed-width: a shorter description is padded with trailing spaces. For
        ' example, 'ABC' is stored as ABC plus 97 spaces, and readers get the padded value back.
        ScriptTabella &= " [DescrizioneQGFlag3] [char](100) NOT NULL,"
        ScriptTabella &= " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        ' DataModifica uses datetime, whose precision is about 3.33 milliseconds.
        ScriptTabella &= " [DataModifica] [datetime] NOT NULL,"
        ScriptTabella &= " ) ON [PRIMARY]"
        Return ScriptTabella
    End Function
    ''' <summary>
    ''' Single-column clustered primary key on SIDQGFlag3, so each identifier appears once and rows
    ''' are stored in its order.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim ScriptConstraint As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        ScriptConstraint &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        ScriptConstraint &= "  ("
        ScriptConstraint &= "   [SIDQGFlag3] ASC"
        ' With IGNORE_DUP_KEY OFF, a duplicate SIDQGFlag3 insert fails with an error instead of
        ' being discarded.
        ScriptConstraint &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return ScriptConstraint
    End Function
    ''' <summary>
    ''' Assembles the 2.5.9 script from the two fragments built just before.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneServicePack As New Version(2, 5, 9)
        Dim Colonne_2_5_9 As String = ScriptCreazioneColonne_2_5_9()
        Dim Constraint_2_5_9 As String = ScriptAggiuntaConstraint_2_5_9()

        Dim ScriptTabella As String = "  BEGIN TRANSACTION"
        ' The check looks only at the upper-cased name across all of sys.objects, so any
        ' same-named object skips the CREATE branch.
        ScriptTabella &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The constraint fragment begins with a space, which separates its ALTER TABLE from the
        ' closing ON [PRIMARY] of the column list.
        ScriptTabella &= "       CREATE TABLE dbo." & NomeOggetto & Colonne_2_5_9 & Constraint_2_5_9
        ScriptTabella &= "     END"
        ScriptTabella &= "   ELSE"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptTabella &= "     END"
        ' A single COMMIT ends the transaction on either branch.
        ScriptTabella &= " COMMIT"

        Return ScriptTabella
    End Function
#End Region

#Region "V 3.0.0"
    ''' <summary>
    ''' Same four columns and types as 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim ScriptTabella As String = " ("
        ScriptTabella &= " [SIDQGFlag3] [uniqueidentifier] NOT NULL,"
        ScriptTabella &= " [DescrizioneQGFlag3] [char](100) NOT NULL,"
        ScriptTabella &= " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        ScriptTabella &= " [DataModifica] [datetime] NOT NULL"
        ScriptTabella &= vbTab & ") ON [PRIMARY]"
        Return ScriptTabella
    End Function
    ''' <summary>
    ''' Same key columns and options as 2.5.9.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim ScriptConstraint As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        ScriptConstraint &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        ScriptConstraint &= "  ("
        ScriptConstraint &= "  [SIDQGFlag3] ASC"
        ScriptConstraint &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return ScriptConstraint
    End Function
    ''' <summary>
    ''' Same flow with 3.0.0 fragments; Version(3, 0, 0).ToString yields 3.0.0 in both PRINT texts.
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
    ''' 3.5.0 keeps the 3.0.0 columns unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptTabella As String = " ("
        ScriptTabella &= " [SIDQGFlag3] [uniqueidentifier] NOT NULL,"
        ScriptTabella &= " [DescrizioneQGFlag3] [char](100) NOT NULL,"
        ScriptTabella &= " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        ScriptTabella &= " [DataModifica] [datetime] NOT NULL"
        ScriptTabella &= vbTab & ") ON [PRIMARY]"
        Return ScriptTabella
    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptConstraint As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        ScriptConstraint &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        ScriptConstraint &= "  ("
        ScriptConstraint &= "  [SIDQGFlag3] ASC"
        ScriptConstraint &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return ScriptConstraint
    End Function
    ''' <summary>
    ''' Last step: when the table exists, it prints the 3.5.0 no-change message and runs no DDL.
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
