''' <summary>
''' Builds SQL Server scripts for a table linking SIDOrganizzazione and SIDTipoProblema1 to
''' SIDTipoPostazione, with SIDOperatoreModifica and DataModifica columns. The constructor fixes the
''' object name and creation version 3.5.0. ScriptServicePack_3_5_0 puts CREATE TABLE, fed by
''' ScriptCreazioneColonne_3_5_0, and the key from ScriptAggiuntaConstraint_3_5_0 into one
''' transaction that runs only when the name is absent. ScriptGrant is returned separately and can
''' only succeed once the table exists.
''' </summary>
Public Class Tabella_TipiProblema1TipiPostazioneAutorizzati
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema1TipiPostazioneAutorizzati"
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

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptCorpo As String = " (" _
        & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoPostazione] [uniqueidentifier] NOT NULL," _
        & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
        & " [DataModifica] [datetime] NOT NULL" _
        & vbTab & ") ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    ''' <summary>
    ''' The key order is SIDOrganizzazione, SIDTipoProblema1, SIDTipoPostazione, so the clustered
    ''' index sorts rows by SIDOrganizzazione first. A repeated triple is rejected.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptCorpo As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoPostazione] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The base method's return value is dropped, and the returned script is built entirely
        ' below.
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim ScriptCorpo As String = ""
        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ScriptCorpo = " " & " BEGIN TRANSACTION"
        ' ToUpper on the name and upper() in SQL make the lookup case-insensitive under any
        ' collation. An object of any type or schema with that name counts as existing.
        ScriptCorpo &= " " & "  IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' The column list and the ALTER TABLE text are appended straight after the table name. For
        ' that reason ScriptCreazioneColonne_3_5_0 must begin with its opening parenthesis, and
        ' the constraint text must begin with a space.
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
