' Produces T-SQL for a table first created in 3.5.0: a grant script and a 3.5.0 service-pack
' script. That script creates the table with a clustered primary key on SIDOrganizzazione,
' SIDTipoProblema1 and SIDSospensione when the table is absent, and only prints when it exists.
' The column and constraint methods feed the service-pack method, which places the ALTER TABLE
' right after CREATE TABLE inside one transaction.
Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class Tabella_TipiProblema1TipiSospensioneAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA

        MyBase.NomeOggetto_inherited = "TipiProblema1TipiSospensioneAutorizzati"
        MyBase.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    ''' <summary>
    ''' VIEW DEFINITION goes to UtentiPublic, while SELECT goes to the four roles named by
    ''' SupervisoriLanleRix, OperatoriLanleRix, CallCenterLanleRix and ConnettoriLanleRix; the two
    ''' statements are separated by vbCr only.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sRis As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sRis &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

            Return sRis
        End Get
    End Property

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim sRis As String = " (" &
                             " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                             " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
                             " [SIDSospensione] [uniqueidentifier] NOT NULL," &
                             " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                             " [DataModifica] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    ''' <summary>
    ''' With IGNORE_DUP_KEY = OFF, inserting a second row with the same three SID values fails with
    ''' an error instead of being silently skipped.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim sRis As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                             "  (" &
                             "  [SIDOrganizzazione] ASC," &
                             "  [SIDTipoProblema1] ASC," &
                             "  [SIDSospensione] ASC" &
                             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim v350 As New Version("3.5.0")

        Dim sColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim sRis As String = "  BEGIN TRANSACTION"
        ' Compares with the upper-cased name read from NomeOggetto_inherited; any object of that
        ' name counts as present, and an existing table is never altered.
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Versione " & v350.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        ' Appended with no separator, because the constraint text begins with its own leading
        ' space.
        sRis &= sConstraint
        sRis &= "     END"   'Create table
        sRis &= "   ELSE"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Versione " & v350.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        sRis &= "     END"
        sRis &= " COMMIT"

        Return sRis
    End Function

End Class
