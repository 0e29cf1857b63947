' Produces T-SQL for a 3.5.0 table that adds SIDTipoProblema3 to the columns of the TipiProblema2
' variant, giving a five-column clustered key. ScriptGrant supplies permissions, and the 3.5.0
' service-pack script combines the column list and the key script. When sys.objects has no object
' of that name, it creates the table and then the key in one transaction; otherwise it prints that
' nothing changed.
Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class Tabella_TipiProblema3TipiSospensioneAutorizzati
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA

        MyBase.NomeOggetto_inherited = "TipiProblema3TipiSospensioneAutorizzati"
        MyBase.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    ''' <summary>
    ''' Read rights go only to the four role names listed, while UtentiPublic gets just VIEW
    ''' DEFINITION; vbCr is the only separator between the two statements.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim sRis As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            sRis &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "], [" & ConnettoriLanleRix & "]"

            Return sRis
        End Get
    End Property

    ''' <summary>
    ''' SIDOperatoreModifica is varbinary(85) and DataModifica is datetime; like the five SID
    ''' columns, both are NOT NULL.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim sRis As String = " (" &
                             " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                             " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," &
                             " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," &
                             " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," &
                             " [SIDSospensione] [uniqueidentifier] NOT NULL," &
                             " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                             " [DataModifica] [datetime] NOT NULL" &
                             "	) ON [PRIMARY]"

        Return sRis
    End Function

    ''' <summary>
    ''' The clustered key orders rows by SIDOrganizzazione, then each problem-type SID in turn, then
    ''' SIDSospensione. A duplicate five-value combination raises an error because IGNORE_DUP_KEY is
    ''' OFF.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim sRis As String = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                             "  (" &
                             "  [SIDOrganizzazione] ASC," &
                             "  [SIDTipoProblema1] ASC," &
                             "  [SIDTipoProblema2] ASC," &
                             "  [SIDTipoProblema3] ASC," &
                             "  [SIDSospensione] ASC" &
                             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return sRis
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The base result is ignored; only the string assembled below is returned.
        MyBase.ScriptServicePack_3_5_0()

        Dim v350 As New Version("3.5.0")

        Dim sColonne As String = ScriptCreazioneColonne_3_5_0()
        Dim sConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim sRis As String = "  BEGIN TRANSACTION"
        ' Upper-casing the name and upper(name) in SQL makes the lookup ignore case; if the table
        ' already exists, the ELSE branch only prints.
        sRis &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        sRis &= "     BEGIN"
        sRis &= "       PRINT 'Versione " & v350.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        sRis &= "       CREATE TABLE dbo." & NomeOggetto & sColonne
        ' Placed directly after CREATE TABLE with no separator, so the leading space of the ALTER
        ' TABLE text keeps the two statements apart.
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
