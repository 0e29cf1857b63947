''' <summary>
''' Builds the SQL Server scripts that create eight tables introduced at schema version 3.5.0 and
''' grant access to them, with one class per table derived from ElementoDatabaseGenerico. Each
''' constructor stores the table name, object type and creation version in inherited fields, which
''' the script members later read through NomeOggetto. ScriptServicePack_3_5_0 asks
''' ScriptCreazioneColonne_3_5_0 for the column list and ScriptAggiuntaConstraint_3_5_0 for the
''' primary key. It joins them into one transaction that creates the table only when no object of
''' that name exists. ScriptGrant gives permissions separately, and the classes differ only in table
''' name and key columns.
''' </summary>
Public Class Tabella_TipiProblema1ServiziEnterpriseAutorizzati
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The schema version goes to the base constructor first; the three assignments below then set
    ''' the table-specific inherited values that every script member depends on.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        ' Marks the object as a table. The name set next is used verbatim in every statement:
        ' bracketed in the grants, unbracketed after dbo. in CREATE and ALTER, and uppercased in
        ' the existence test.
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        Me.NomeOggetto_inherited = "TipiProblema1ServiziEnterpriseAutorizzati"
        ' Creation version 3.5.0 matches the Version(3, 5, 0) hard-coded in
        ' ScriptServicePack_3_5_0, whose PRINT messages show it as 3.5.0; changing one without the
        ' other makes the log text disagree with this value.
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' VIEW DEFINITION goes to UtentiPublic, and SELECT goes only to the four LanleRix
            ' roles. This property grants no INSERT, UPDATE or DELETE.
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' The SELECT grant is appended after the Chr(13) carriage return that ends the first
            ' statement, so the getter returns two statements in one string; each role name comes
            ' from a FunzioniComuni35 member and is wrapped in square brackets.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Returns only the parenthesized column list plus ON [PRIMARY], with a leading space so
    ''' ScriptServicePack_3_5_0 can append it directly after CREATE TABLE dbo. and the name. All
    ''' five columns are NOT NULL, and rows have no surrogate column, so the composite key added by
    ''' ScriptAggiuntaConstraint_3_5_0 is their only identity. SIDOperatoreModifica and DataModifica
    ''' lie outside that key, so they never affect uniqueness.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDServizioEnterprise] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Adds clustered primary key PK_ plus the table name over SIDOrganizzazione, SIDTipoProblema1
    ''' and SIDServizioEnterprise in that order, which is also the physical row order. With
    ''' IGNORE_DUP_KEY = OFF, a second insert of the same three values raises an error instead of
    ''' being silently skipped.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        ' The string starts with a space because it is concatenated straight after the closing ON
        ' [PRIMARY] of the column list, with no separator between them.
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDServizioEnterprise] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Produces the full creation script for version 3.5.0. Rerunning it against a database that
    ''' already holds an object with this name only prints the no-changes message, so the script can
    ''' be applied repeatedly.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        ' Version.ToString on a three-component version yields 3.5.0, which both PRINT messages
        ' embed.
        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        ' Both fragments are fetched through Me, so a subclass that overrides either method
        ' changes what this script creates.
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' The pieces are joined without line breaks, so each one begins with spaces to keep
        ' keywords apart. The existence test compares upper(name) in sys.objects with the name
        ' uppercased in .NET, so letter case does not matter, and it matches an object of any type
        ' in any schema. On a fresh database it prints 'Versione 3.5.0 - Creazione oggetto
        ' TipiProblema1ServiziEnterpriseAutorizzati' and then runs CREATE TABLE followed by ALTER
        ' TABLE.
        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class

''' <summary>
''' Scripts a table keyed on five uniqueidentifier columns: SIDOrganizzazione, SIDTipoProblema1,
''' SIDFornitore, SIDContratto and SIDPriorità. Apart from the name and the columns, every script is
''' built as in Tabella_TipiProblema1ServiziEnterpriseAutorizzati.
''' </summary>
Public Class Tabella_TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Only the name assigned below sets this constructor apart from the others in this file.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        ' The table name, its PK_ constraint name, the grant targets and the existence test all
        ' derive from this one value, so changing it renames all of them together. The name
        ' includes the letter à.
        Me.NomeOggetto_inherited = "TipiProblema1FornitoriContrattiTipiPrioritàAutorizzati"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' This is the first of two grant statements, giving VIEW DEFINITION to UtentiPublic;
            ' Chr(13) separates it from the SELECT grant that follows.
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' Only SELECT is granted, to four roles named by FunzioniComuni35 members, so changing
            ' a role name there changes the grant of every table in this file.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Seven NOT NULL columns: five uniqueidentifier key columns, then SIDOperatoreModifica as
    ''' varbinary(85) and DataModifica as datetime. The leading space and the ON [PRIMARY] tail let
    ''' the string sit between the table name and the ALTER TABLE fragment.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDFornitore] [uniqueidentifier] NOT NULL," &
        " [SIDContratto] [uniqueidentifier] NOT NULL," &
        " [SIDPriorità] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Clustered key over all five SID columns in declaration order. Two rows that share
    ''' SIDOrganizzazione, SIDTipoProblema1, SIDFornitore and SIDContratto but differ in SIDPriorità
    ''' are both accepted; a row repeating all five values is rejected.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        ' The constraint name is PK_ followed by the table name, so constraints of different
        ' tables in this file cannot share a name while the table names differ.
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDFornitore] ASC," &
        "  [SIDContratto] ASC," &
        "  [SIDPriorità] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Same structure as the 3.5.0 script of every class in this file; only NomeOggetto and the two
    ''' fragments change.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        ' CREATE TABLE and ALTER TABLE share one BEGIN block, so the key is added only when this
        ' script creates the table; an existing table keeps whatever key it already has.
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' BEGIN TRANSACTION and COMMIT enclose the whole IF, so the table creation and the key
        ' addition are committed together.
        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class

''' <summary>
''' Extends the previous table's key with SIDTipoProblema2, giving six uniqueidentifier key columns:
''' SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDFornitore, SIDContratto and
''' SIDPriorità.
''' </summary>
Public Class Tabella_TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        ' This value feeds NomeOggetto, which every script member of the class reads.
        Me.NomeOggetto_inherited = "TipiProblema2FornitoriContrattiTipiPrioritàAutorizzati"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' VIEW DEFINITION goes to UtentiPublic; the line ends in Chr(13), a carriage return
            ' with no line feed.
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' The same four roles receive SELECT as for the other tables in this file.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Eight columns in all. Each key column listed here must also appear in
    ''' ScriptAggiuntaConstraint_3_5_0; otherwise the ALTER TABLE names a column that does not
    ''' exist, or a column is left outside the key.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
        " [SIDFornitore] [uniqueidentifier] NOT NULL," &
        " [SIDContratto] [uniqueidentifier] NOT NULL," &
        " [SIDPriorità] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Six-column clustered key; rows are stored ordered by SIDOrganizzazione, then
    ''' SIDTipoProblema1, then SIDTipoProblema2, then the remaining three columns.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDTipoProblema2] ASC," &
        "  [SIDFornitore] ASC," &
        "  [SIDContratto] ASC," &
        "  [SIDPriorità] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Builds the version 3.5.0 script in the same way as the classes above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' The name appears twice inside single-quoted literals: once uppercased in the sys.objects
        ' filter and once in each PRINT message.
        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class

''' <summary>
''' Adds SIDTipoProblema3 after SIDTipoProblema2, for seven uniqueidentifier key columns ending in
''' SIDFornitore, SIDContratto and SIDPriorità.
''' </summary>
Public Class Tabella_TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        ' The table name assigned here drives every generated statement for this class.
        Me.NomeOggetto_inherited = "TipiProblema3FornitoriContrattiTipiPrioritàAutorizzati"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Grants VIEW DEFINITION to UtentiPublic and ends with a carriage return before the
            ' SELECT grant.
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' SELECT goes to the four FunzioniComuni35 roles, as for every table in this file.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Nine NOT NULL columns: seven uniqueidentifier key columns, then SIDOperatoreModifica and
    ''' DataModifica.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," &
        " [SIDFornitore] [uniqueidentifier] NOT NULL," &
        " [SIDContratto] [uniqueidentifier] NOT NULL," &
        " [SIDPriorità] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Seven-column key. For example, the same SIDOrganizzazione, three problem-type values,
    ''' SIDFornitore and SIDContratto can appear once for each distinct SIDPriorità.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDTipoProblema2] ASC," &
        "  [SIDTipoProblema3] ASC," &
        "  [SIDFornitore] ASC," &
        "  [SIDContratto] ASC," &
        "  [SIDPriorità] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Creates the table inside one transaction only when sys.objects has no object with its
    ''' uppercased name; otherwise it only prints a message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class

''' <summary>
''' Same seven-key shape as the class above, but with SIDCopertura in place of SIDPriorità as the
''' last key column.
''' </summary>
Public Class Tabella_TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        ' The name assigned here differs from the class above only in Copertura instead of
        ' Priorità, which keeps the two tables and their PK_ constraints distinct.
        Me.NomeOggetto_inherited = "TipiProblema3FornitoriContrattiTipiCoperturaAutorizzati"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' VIEW DEFINITION for UtentiPublic, terminated by Chr(13) before the second statement.
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' SELECT only, for the four roles taken from FunzioniComuni35.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Nine NOT NULL columns; SIDCopertura takes the position SIDPriorità has in the sibling table,
    ''' just before the two tracking columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," &
        " [SIDFornitore] [uniqueidentifier] NOT NULL," &
        " [SIDContratto] [uniqueidentifier] NOT NULL," &
        " [SIDCopertura] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Clustered key ends with SIDCopertura; a row repeating all seven SID values raises an error
    ''' because IGNORE_DUP_KEY is OFF.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDTipoProblema2] ASC," &
        "  [SIDTipoProblema3] ASC," &
        "  [SIDFornitore] ASC," &
        "  [SIDContratto] ASC," &
        "  [SIDCopertura] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Wraps the creation and key addition in the transaction and the IF NOT EXISTS guard used by
    ''' every class here.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class

''' <summary>
''' Copertura variant with two problem-type levels: the key is SIDOrganizzazione, SIDTipoProblema1,
''' SIDTipoProblema2, SIDFornitore, SIDContratto and SIDCopertura.
''' </summary>
Public Class Tabella_TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        ' Every generated statement and constraint name for this class takes its name from this
        ' value.
        Me.NomeOggetto_inherited = "TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The first grant statement ends in Chr(13), so both statements travel together in one
            ' string.
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' Grants only SELECT, to the same four roles used across this file.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Eight NOT NULL columns: six uniqueidentifier key columns plus SIDOperatoreModifica and
    ''' DataModifica.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
        " [SIDFornitore] [uniqueidentifier] NOT NULL," &
        " [SIDContratto] [uniqueidentifier] NOT NULL," &
        " [SIDCopertura] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        ' Six-column clustered key ending in SIDCopertura, in the same order as the column list.
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDTipoProblema2] ASC," &
        "  [SIDFornitore] ASC," &
        "  [SIDContratto] ASC," &
        "  [SIDCopertura] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Same guarded, transactional creation script as the other classes; only the table name and
    ''' the fragments differ.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class

''' <summary>
''' Three problem-type levels with neither SIDPriorità nor SIDCopertura: the key stops at
''' SIDFornitore and SIDContratto, six columns in all.
''' </summary>
Public Class Tabella_TipiProblema3FornitoriContrattiAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        ' The name assigned here is the one the existence test uppercases and the grants bracket.
        Me.NomeOggetto_inherited = "TipiProblema3FornitoriContrattiAutorizzati"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' VIEW DEFINITION for UtentiPublic, followed by a carriage return.
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' SELECT for the four roles; the grants are identical to those of the sibling tables.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Eight NOT NULL columns: six key columns and the two tracking columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," &
        " [SIDFornitore] [uniqueidentifier] NOT NULL," &
        " [SIDContratto] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Six-column key. For example, one SIDFornitore can pair with many SIDContratto values under
    ''' the same organization and problem-type path, but each exact combination is stored once.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDTipoProblema2] ASC," &
        "  [SIDTipoProblema3] ASC," &
        "  [SIDFornitore] ASC," &
        "  [SIDContratto] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Produces the version 3.5.0 script with the same IF NOT EXISTS guard on sys.objects.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class

''' <summary>
''' Two problem-type levels with supplier and contract only; the key has five columns, the fewest
''' among the supplier-and-contract tables in this file.
''' </summary>
Public Class Tabella_TipiProblema2FornitoriContrattiAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.Tabella
        ' The name set here also fixes the constraint name,
        ' PK_TipiProblema2FornitoriContrattiAutorizzati.
        Me.NomeOggetto_inherited = "TipiProblema2FornitoriContrattiAutorizzati"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    'grant view definition to tutti gli utenti
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The first statement grants VIEW DEFINITION and ends with Chr(13).
            Dim Risultato As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)
            ' SELECT for the four FunzioniComuni35 roles.
            Risultato &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"
            Return Risultato
        End Get
    End Property

    ''' <summary>
    ''' Seven NOT NULL columns: five uniqueidentifier key columns, then SIDOperatoreModifica and
    ''' DataModifica.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        'NOTA BENE: Ho cancellato la colonna ID. L'ho fatto senza cambiare la versione dello schema perchè l'applicativo LanleRix 3.5 che fa uso di
        'questa tabella non è ancora in produzione (il 22/02/2011 non ho versionato i cambi scrivendo ClientDBVersions.CurrentClientDBVersion3() perchè
        'questa modifica avviene all'interno della stessa intera versione.
        Dim Risultato As String = " (" &
        " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
        " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
        " [SIDFornitore] [uniqueidentifier] NOT NULL," &
        " [SIDContratto] [uniqueidentifier] NOT NULL," &
        " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
        " [DataModifica] [datetime] NOT NULL" &
        "	) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Five-column clustered key: SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2,
    ''' SIDFornitore and SIDContratto.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Risultato As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" &
        "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" &
        "  (" &
        "  [SIDOrganizzazione] ASC," &
        "  [SIDTipoProblema1] ASC," &
        "  [SIDTipoProblema2] ASC," &
        "  [SIDFornitore] ASC," &
        "  [SIDContratto] ASC" &
        "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Risultato
    End Function

    ''' <summary>
    ''' Same transactional creation script as the other classes; running it against an existing
    ''' table only prints the 'Nessuna modifica' message.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneDiElaborazione As New Version(3, 5, 0)
        Dim ScriptCreazioneColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptAggiuntaConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        Dim Risultato As String = "  BEGIN TRANSACTION" &
                                  "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'" &
                                  "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint &
                                  "     END" &
                                  "   ELSE" &
                                  "     BEGIN" &
                                  "       PRINT 'Versione " & VersioneDiElaborazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'" &
                                  "     END" &
                                  " COMMIT"

        Return Risultato

    End Function

End Class
