''' <summary>
''' Produces the DDL and permission text for a table whose rows pair SIDOrganizzazione,
''' SIDTipoProblema1 and SIDTipoProblema2 with a SIDServizioEnterprise, each row stamped with
''' SIDOperatoreModifica and DataModifica. ScriptServicePack_3_5_0 takes the column list and the
''' primary-key statement from the two helper methods and wraps them in a transaction guarded by an
''' existence check, so running it twice creates the table once. ScriptGrant adds view-definition
''' and select rights and can only succeed after creation.
''' </summary>
Public Class Tabella_TipiProblema2ServiziEnterpriseAutorizzati
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema2ServiziEnterpriseAutorizzati"
        ' Creation version 3.5.0 and the literal rebuilt in ScriptServicePack_3_5_0 for its PRINT
        ' messages are set independently.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ScriptCorpo As String = ""

            ScriptCorpo = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptCorpo &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ScriptCorpo
        End Get
    End Property

    ''' <summary>
    ''' SIDOperatoreModifica holds up to 85 bytes. Together with DataModifica it sits outside the
    ''' key, so both can differ between rows without affecting uniqueness.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptCorpo As String = " (" _
        & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," _
        & " [SIDServizioEnterprise] [uniqueidentifier] NOT NULL," _
        & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
        & " [DataModifica] [datetime] NOT NULL" _
        & vbTab & ") ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    ''' <summary>
    ''' Four SIDs make up the clustered key. For example, rows equal in the first three but with
    ''' different SIDServizioEnterprise values can coexist, while an exact repeat is refused.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptCorpo As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoProblema2] ASC," _
            & "  [SIDServizioEnterprise] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim ScriptCorpo As String = ""
        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ScriptCorpo = " " & " BEGIN TRANSACTION"
        ScriptCorpo &= " " & "  IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        ScriptCorpo &= " " & "    BEGIN"
        ' VersioneCorrente.ToString gives 3.5.0, so this prints 'Versione 3.5.0 - Creazione
        ' oggetto TipiProblema2ServiziEnterpriseAutorizzati'.
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ScriptCorpo &= " " & "      CREATE TABLE dbo." & Me.NomeOggetto & ScriptColonne & ScriptConstraint
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "  ELSE"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "COMMIT"

        Return ScriptCorpo
    End Function

End Class
