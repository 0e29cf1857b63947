''' <summary>
''' Produces scripts for a table joining SIDOrganizzazione and SIDTipoProblema1 through
''' SIDTipoProblema3 to a SIDTipoPostazione, stamped with SIDOperatoreModifica and DataModifica.
''' ScriptServicePack_3_5_0 gathers the column list and key statement from its helpers and emits one
''' transaction that creates the table only when its name is not yet in sys.objects. ScriptGrant is
''' independent text that grants read access once the table exists.
''' </summary>
Public Class Tabella_TipiProblema3TipiPostazioneAutorizzati
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiProblema3TipiPostazioneAutorizzati"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ScriptCorpo As String = ""

            ScriptCorpo = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' The first line ends in vbCr and the second has no terminator, so a caller appending
            ' more text must add its own separator.
            ScriptCorpo &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ScriptCorpo
        End Get
    End Property

    ''' <summary>
    ''' Column names and order here must match the key list in ScriptAggiuntaConstraint_3_5_0, which
    ''' references five of these columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptCorpo As String = " (" _
        & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoPostazione] [uniqueidentifier] NOT NULL," _
        & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
        & " [DataModifica] [datetime] NOT NULL" _
        & vbTab & ") ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    ''' <summary>
    ''' Rows with equal SIDOrganizzazione and SIDTipoProblema values but a different
    ''' SIDTipoPostazione are distinct, while a full repeat is refused.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptCorpo As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoProblema2] ASC," _
            & "  [SIDTipoProblema3] ASC," _
            & "  [SIDTipoPostazione] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim ScriptCorpo As String = ""
        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ' A single transaction wraps the guard and the creation and is closed by the COMMIT at the
        ' end.
        ScriptCorpo = " " & " BEGIN TRANSACTION"
        ScriptCorpo &= " " & "  IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ' The table and its primary key are created together, so the key exists from the first row
        ' on.
        ScriptCorpo &= " " & "      CREATE TABLE dbo." & Me.NomeOggetto & ScriptColonne & ScriptConstraint
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "  ELSE"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptCorpo &= " " & "    END"
        ' COMMIT is reached on both branches, including the ELSE branch that only prints.
        ScriptCorpo &= " " & "COMMIT"

        Return ScriptCorpo
    End Function

End Class
