''' <summary>
''' Generates SQL Server text for a table keyed by five SID columns, plus SIDOperatoreModifica and
''' DataModifica. ScriptServicePack_3_5_0 combines the column list from ScriptCreazioneColonne_3_5_0
''' and the key statement from ScriptAggiuntaConstraint_3_5_0 into one transactional script that
''' creates the table only if it is absent. ScriptGrant supplies read permissions. Nothing here
''' executes SQL, so the grants can only succeed after the creation script has run.
''' </summary>
Public Class Tabella_TipiProblema1TipiHardwareAutorizzati
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        ' The sys.objects check upper-cases this name, so renaming it changes which existing
        ' object stops creation.
        NomeOggetto_inherited = "TipiProblema1TipiHardwareAutorizzati"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ScriptCorpo As String = ""

            ' The two GRANT statements are separated only by vbCr, and both give read rights: view
            ' definition to one principal and select to four.
            ScriptCorpo = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptCorpo &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ScriptCorpo
        End Get
    End Property

    ''' <summary>
    ''' All five SID columns stay NOT NULL because they form the primary key, and SQL Server rejects
    ''' nullable key columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptCorpo As String = " (" _
        & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDProduttoreHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDModelloHardware] [uniqueidentifier] NOT NULL," _
        & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
        & " [DataModifica] [datetime] NOT NULL" _
        & vbTab & ") ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    ''' <summary>
    ''' Uniqueness covers the five SIDs together. A second row repeating them fails, because
    ''' IGNORE_DUP_KEY = OFF, even if its DataModifica differs.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptCorpo As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoHardware] ASC," _
            & "  [SIDProduttoreHardware] ASC," _
            & "  [SIDModelloHardware] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim ScriptCorpo As String = ""
        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' Each fragment starts with a space so that keywords never run together; without it the
        ' text would read TRANSACTIONIF.
        ScriptCorpo = " " & " BEGIN TRANSACTION"
        ScriptCorpo &= " " & "  IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ScriptCorpo &= " " & "      CREATE TABLE dbo." & Me.NomeOggetto & ScriptColonne & ScriptConstraint
        ScriptCorpo &= " " & "    END"
        ' An existing table is left untouched, and only 'Versione 3.5.0 - Aggiornamento oggetto
        ' ...' is printed.
        ScriptCorpo &= " " & "  ELSE"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "COMMIT"

        Return ScriptCorpo
    End Function

End Class
