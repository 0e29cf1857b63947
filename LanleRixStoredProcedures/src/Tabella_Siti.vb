''' <summary>
''' Produces T-SQL text for the Siti table at schema version 2.5.9, following the same pattern as
''' the Aree table with one more key column. The constructor stores type, name and creation version
''' in inherited fields. ScriptServicePack_2_5_9 appends the constraint text directly after the
''' column list inside one transaction. It creates the table only when sys.objects has no object of
''' that name, and otherwise prints that nothing changed.
''' </summary>
Public Class Tabella_Siti
    Inherits ElementoDatabaseGenerico

    Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "Siti"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim _s As String

            ' vbCr separates the two statements; view definition goes to UtentiPublic, while
            ' select goes to the three other principals.
            _s = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            _s &= "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"

            Return _s
        End Get
    End Property

    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim _s As String

        _s = " (" &
             vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
             vbTab & "[SIDArea] [uniqueidentifier] NOT NULL," &
             vbTab & "[SIDSito] [uniqueidentifier] NOT NULL," &
             vbTab & "[DescrizioneSito] [char](100) COLLATE Latin1_General_CI_AS NOT NULL," &
             vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
             vbTab & "[DataModifica] [datetime] NOT NULL" &
             " ) ON [PRIMARY]"

        Return _s
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim _s As String

        ' Key order SIDOrganizzazione, SIDArea, SIDSito makes a site unique within an area of an
        ' organization, so the same SIDSito can appear under a different area.
        _s = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
             "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
             "  (" &
             vbTab & "  [SIDOrganizzazione] ASC," &
             vbTab & "  [SIDArea] ASC," &
             vbTab & "  [SIDSito] ASC" &
             "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return _s
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String

        MyBase.ScriptServicePack_2_5_9()

        Dim _versione As New Version(2, 5, 9)
        Dim _strColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim _strConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        Dim _s As String

        ' The fragments are joined without line breaks, so each one's leading spaces are what keep
        ' the T-SQL tokens apart.
        _s = "  BEGIN TRANSACTION"
        _s &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        _s &= "     BEGIN"
        _s &= "       PRINT 'Versione " & _versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        _s &= "       CREATE TABLE dbo." & NomeOggetto & _strColonne & _strConstraint
        _s &= "     END"
        _s &= "   ELSE"
        _s &= "     BEGIN"
        _s &= "       PRINT 'Versione " & _versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        _s &= "     END"
        _s &= " COMMIT"

        Return _s
    End Function

End Class
