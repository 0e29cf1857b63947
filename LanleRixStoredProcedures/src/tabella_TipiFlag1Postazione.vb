''' <summary>
''' Scripts for TipiFlag1Postazione. The table is created in 3.0.2 with a default row per
''' organization, and rebuilt in 3.5.0 to add SwDisabled.
''' </summary>
Public Class Tabella_TipiFlag1Postazione
    Inherits ElementoDatabaseGenerico

    Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiFlag1Postazione"
        VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim _s As String

            ' vbCr separates the two statements. Select is granted only to the three roles.
            _s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            _s &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return _s
        End Get
    End Property

#Disable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    ''' <summary>
    ''' Restituisce script di creazione colonne per questo oggetto per il Db Versione 3.0.2
    ''' </summary>
    ''' <returns>Stringa</returns>
#Enable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    Overrides Function ScriptCreazioneColonne_3_0_2() As String
        Dim _s As String

        _s = " (" &
             vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL," &
             vbTab & "[SIDFlag1Postazione][uniqueidentifier] NOT NULL," &
             vbTab & "[DescrizioneFlag1Postazione][char](100) NOT NULL," &
             vbTab & "[SIDOperatoreModifica][varbinary](85) NOT NULL," &
             vbTab & "[DataModifica][datetime] NOT NULL" &
             vbTab & ") ON [PRIMARY]"

        Return _s
    End Function

#Disable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    ''' <summary>
    ''' Restituisce script di aggiunta constraints e indici a questo oggetto per il Db Versione 3.0.2
    ''' </summary>
    ''' <returns>Stringa</returns>
#Enable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    Overrides Function ScriptAggiuntaConstraint_3_0_2() As String
        Dim _s As String

        ' A flag is unique by SIDFlag1Postazione within each organization, which lets every
        ' organization hold the same default SID.
        _s = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
             "  (" &
             "  [SIDOrganizzazione] ASC," &
             "  [SIDFlag1Postazione] ASC" &
             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return _s
    End Function

    Public Overloads Overrides Function ScriptServicePack_3_0_2() As String

        MyBase.ScriptServicePack_3_0_2()

        Dim _versione As New Version(3, 0, 2)
        Dim _strColonne As String = ScriptCreazioneColonne_3_0_2()
        Dim _strConstraint As String = ScriptAggiuntaConstraint_3_0_2()

        Dim _s As String

        _s = "  BEGIN TRANSACTION"
        ' The check ignores case and object type. If anything with this name exists, 3.0.2
        ' leaves it untouched and seeds nothing.
        _s &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        _s &= "     BEGIN"
        _s &= "       PRINT 'Version " & _versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        _s &= "       CREATE TABLE dbo." & NomeOggetto & _strColonne
        ' The key is added right after CREATE and before seeding, so the seed rows are checked
        ' against it.
        _s &= "       " & _strConstraint
        ' The seed runs as dynamic SQL, so the quotes inside it are doubled.
        _s &= "       EXEC('"
        _s &= "         DECLARE @SIDOrganizzazione uniqueidentifier"
        ' One row is inserted per organization, each with the same fixed SID and the
        ' description text from resources. suser_sid() and getdate() stamp the login and time
        ' of the run. With no organizations, the table stays empty.
        _s &= "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
        _s &= "         OPEN Cursore"
        _s &= "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        _s &= "         WHILE @@FETCH_STATUS = 0"
        _s &= "           BEGIN"
        _s &= "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDFlag1Postazione, DescrizioneFlag1Postazione, SIDOperatoreModifica, DataModifica)"
        _s &= "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" & My.Resources.Flag_Postazione_predefinito & "'', suser_sid(), getdate())"
        _s &= "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
        _s &= "           END"
        _s &= "         CLOSE Cursore"
        _s &= "         DEALLOCATE Cursore"
        _s &= "         ')"
        _s &= "     END"
        _s &= "   ELSE"
        _s &= "     BEGIN"
        _s &= "       PRINT 'Version " & _versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        _s &= "     END"
        _s &= " COMMIT"

        Return _s
    End Function

#Disable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    ''' <summary>
    ''' Restituisce script di creazione colonne per questo oggetto per il Db Versione 3.5.0
    ''' </summary>
    ''' <returns>Stringa</returns>
#Enable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim _s As String

        _s = " (" &
             vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
             vbTab & "[SIDFlag1Postazione] [uniqueidentifier] NOT NULL," &
             vbTab & "[DescrizioneFlag1Postazione] [char](100) NOT NULL," &
             vbTab & "[SwDisabled] [bit] NOT NULL," &
             vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
             vbTab & "[DataModifica] [datetime] NOT NULL" &
             vbTab & ") ON [PRIMARY]"

        Return _s
    End Function

#Disable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    ''' <summary>
    ''' Restituisce script di aggiunta constraints e indici a questo oggetto per il Db Versione 3.5.0
    ''' </summary>
    ''' <returns>Stringa</returns>
#Enable Warning BC42301 ' Commento XML non valido: l'elemento non va considerato allo stesso livello dell'elemento del '...'.
    Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim _s As String

        _s = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
             "  (" &
             "  [SIDOrganizzazione] ASC," &
             "  [SIDFlag1Postazione] ASC" &
             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return _s
    End Function

    Public Overloads Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim _versione As New Version(3, 5, 0)
        Dim _strColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim _strConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim _s As String

        _s = "  SET XACT_ABORT ON"
        _s &= "  BEGIN TRANSACTION"
        _s &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        _s &= "     BEGIN"
        _s &= "       PRINT 'Version " & _versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' A fresh install at 3.5.0 gets the new layout but no default rows.
        _s &= "       CREATE TABLE dbo." & NomeOggetto & _strColonne
        _s &= "       " & _strConstraint
        _s &= "     END"
        _s &= "   ELSE"
        _s &= "     BEGIN"
        _s &= "       PRINT 'Version " & _versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        ' On upgrade, rows are copied into a table of the new shape, the old table is dropped,
        ' and the copy is renamed. SwDisabled is NOT NULL with no default, so the copy
        ' supplies 0 for every row.
        _s &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & _strColonne
        ' An empty old table skips the copy and is replaced by an empty one.
        _s &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        _s &= "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFlag1Postazione,"
        _s &= "                 DescrizioneFlag1Postazione, SwDisabled, SIDOperatoreModifica, DataModifica)"
        _s &= "                 SELECT SIDOrganizzazione, SIDFlag1Postazione,"
        _s &= "                   DescrizioneFlag1Postazione, 0, SIDOperatoreModifica, DataModifica"
        ' HOLDLOCK with TABLOCKX keeps the old table exclusively locked until COMMIT, so no
        ' row changes between copy and drop.
        _s &= "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        ' Dropping the table also drops its grants, so ScriptGrant has to be applied again
        ' after this upgrade.
        _s &= "       DROP TABLE dbo." & NomeOggetto
        _s &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        ' The key is added only after the drop, because the old key created by 3.0.2 carries
        ' the same PK_ name and constraint names must be unique in the schema.
        _s &= "       " & _strConstraint
        _s &= "     END"
        _s &= " COMMIT"

        Return _s
    End Function

End Class
