' Produces T-SQL for a 3.5.0 table that adds SIDTipoProblema2 to the columns of the TipiProblema1
' variant. The grant script gives view rights to UtentiPublic and read rights to four roles. The
' 3.5.0 service-pack script creates the table and then its four-column clustered key when the
' table is missing, in one transaction, and only prints a message otherwise.
Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class Tabella_TipiProblema2TipiSospensioneAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA

        MyBase.NomeOggetto_inherited = "TipiProblema2TipiSospensioneAutorizzati"
        MyBase.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    ''' <summary>
    ''' Two GRANT statements joined by vbCr: VIEW DEFINITION for UtentiPublic, and SELECT for the
    ''' four role names imported from FunzioniComuni35.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sRis As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sRis &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

            Return sRis
        End Get
    End Property

    ''' <summary>
    ''' Every column is NOT NULL, so each inserted row must carry all four SID values plus
    ''' SIDOperatoreModifica and DataModifica.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim sRis As String = " (" &
                             " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                             " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
                             " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
                             " [SIDSospensione] [uniqueidentifier] NOT NULL," &
                             " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                             " [DataModifica] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    ''' <summary>
    ''' The key spans four SID columns, so only rows matching on all four collide; with
    ''' IGNORE_DUP_KEY = OFF, such a row makes the insert fail.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim sRis As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                             "  (" &
                             "  [SIDOrganizzazione] ASC," &
                             "  [SIDTipoProblema1] ASC," &
                             "  [SIDTipoProblema2] ASC," &
                             "  [SIDSospensione] ASC" &
                             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The base implementation runs first, but its result is discarded; the returned script is
        ' built entirely below.
        MyBase.ScriptServicePack_3_5_0()

        Dim v350 As New Version("3.5.0")

        Dim sColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim sRis As String = "  BEGIN TRANSACTION"
        ' The existence test is case-insensitive because both sides are upper-cased, and it
        ' matches objects of any type with that name.
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Versione " & v350.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        ' The constraint runs right after CREATE TABLE in the same branch, so the key exists
        ' before the transaction commits; it relies on its own leading space.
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
