' Produces the T-SQL that grants access to a link table pairing macro-organization and
' organization identifiers, and creates that table when it is missing. Each service-pack method
' asks its own column and constraint helpers for fragments. It then splices them into a
' transaction that creates the table only if no object of that name exists, and otherwise just
' prints a no-change message. The 2.5.9, 3.0.0 and 3.5.0 steps yield the same four columns and the
' same two-column clustered key. On a fresh database, the first step to run creates the table and
' the later ones report no change.
Imports LanleRix.StoredProcedures.TipoOggetto
''' <summary>
''' Defines the QueryRentadorMacroOrganizzazioniComponenti table, which links
''' SIDMacroOrganizzazione to SIDOrganizzazione, one row per pair.
''' </summary>
Public Class Tabella_QueryRentadorMacroOrganizzazioniComponenti
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The name set here is the one every script below embeds in identifiers, key names and
    ''' messages.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "QueryRentadorMacroOrganizzazioniComponenti"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

#Region "INERITHED -> ElementoDatabase"
    ''' <summary>
    ''' Builds two GRANT statements joined by a carriage return: view definition to one principal,
    ''' then select to three others, all on the table in dbo.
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
    ''' Returns only the parenthesized column list and filegroup, to be appended straight after
    ''' CREATE TABLE dbo.&lt;name&gt;. Each fragment starts with a space because no line breaks
    ''' separate them.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String = " ("
        Script &= " [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        ' SIDOperatoreModifica and DataModifica are NOT NULL with no default, so every insert must
        ' supply both.
        Script &= " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= " [DataModifica] [datetime] NOT NULL,"
        Script &= " ) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Returns a separate ALTER TABLE statement that runs only where the service-pack script places
    ''' it, after CREATE TABLE. The key is named PK_ plus the table name, e.g.
    ''' PK_QueryRentadorMacroOrganizzazioniComponenti.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        ' Macro-organization leads the clustered key, so rows are stored grouped by it. One
        ' organization may sit under several macro-organizations, but only once under each.
        Script &= "   [SIDMacroOrganizzazione] ASC,"
        Script &= "   [SIDOrganizzazione] ASC"
        ' With IGNORE_DUP_KEY OFF, inserting a pair that already exists raises an error rather
        ' than being silently skipped.
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()
        Dim VersioneServicePack As New Version(2, 5, 9)
        Dim Colonne_2_5_9 As String = ScriptCreazioneColonne_2_5_9()
        Dim Constraint_2_5_9 As String = ScriptAggiuntaConstraint_2_5_9()

        Dim ScriptTabella As String = "  BEGIN TRANSACTION"
        ' Names are compared upper-cased against all of sys.objects. Any object with this name,
        ' whatever its case, type or schema, sends control to the ELSE branch and nothing is
        ' created.
        ScriptTabella &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ScriptTabella &= "       CREATE TABLE dbo." & NomeOggetto & Colonne_2_5_9 & Constraint_2_5_9
        ScriptTabella &= "     END"
        ScriptTabella &= "   ELSE"
        ScriptTabella &= "     BEGIN"
        ScriptTabella &= "       PRINT 'Versione " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptTabella &= "     END"
        ' COMMIT closes the transaction opened at the top, whichever branch ran.
        ScriptTabella &= " COMMIT"

        Return ScriptTabella
    End Function
#End Region

#Region "V 3.0.0"
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String = " ("
        Script &= " [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= " [DataModifica] [datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Key columns, order and options match 2.5.9, so the resulting key does not depend on which
    ''' step created the table.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= "  [SIDMacroOrganizzazione] ASC,"
        Script &= "  [SIDOrganizzazione] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Same flow as the 2.5.9 method with 3.0.0 fragments. Where an earlier step already built the
    ''' table, it only prints 'Versione 3.0.0 - Aggiornamento oggetto ...'.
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
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String = " ("
        Script &= " [SIDMacroOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script &= " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script &= " [DataModifica] [datetime] NOT NULL"
        Script &= vbTab & ") ON [PRIMARY]"
        Return Script
    End Function
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script &= "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script &= "  ("
        Script &= "  [SIDMacroOrganizzazione] ASC,"
        Script &= "  [SIDOrganizzazione] ASC"
        Script &= "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return Script
    End Function
    ''' <summary>
    ''' Last step: Version(3, 5, 0).ToString gives 3.5.0 for the PRINT messages, and the columns and
    ''' key match the 3.0.0 ones.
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
