''' <summary>
''' Emits T-SQL for the DatiGrafico table across three versions: creation at 2.5.9, a narrower
''' definition at 3.0.0, and removal at 3.0.3. The 2.5.9 and 3.0.0 service-pack methods each pull
''' the column and key text from that version's builders and wrap it in a transaction that creates
''' the table only if no object with its name exists. An existing table is left as it is, so the
''' 3.0.0 definition reaches only databases that lacked the table. The 3.0.3 step returns a bare
''' DROP TABLE. The constructor sets the name, kind, and the creation and removal versions in the
''' base class.
''' </summary>
Public Class Tabella_DatiGrafico_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
        MyBase.NomeOggetto_inherited = "DatiGrafico"
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        MyBase.VersioneDiEliminazione_inherited = New Version(3, 0, 3)

    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String


            ' vbCr separates the view-definition grant to UtentiPublic from the select grant
            ' shared by the supervisor, operator and call-centre principals from FunzioniComuni35.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script += "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Holds three int counters per SIDOrganizzazione, SIDContratto and Data; the text starts with
    ''' a space so it can follow CREATE TABLE dbo.&lt;name&gt; directly.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        Script = " ("
        Script += " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script += " [SIDContratto] [uniqueidentifier] NOT NULL,"
        Script += " [Data] [datetime] NOT NULL,"
        Script += " [ChiamateAperteTotali] [int] NOT NULL,"
        Script += " [ChiamateChiuseTotali] [int] NOT NULL,"
        Script += " [ChiamateSospeseTotali] [int] NOT NULL,"
        Script += " ) ON [PRIMARY]"

        Return Script
    End Function


    ''' <summary>
    ''' The clustered key (SIDOrganizzazione, SIDContratto, Data) allows one row per identifier pair
    ''' per datetime value, so two rows on the same day with different times are different keys.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script += "  ("
        Script += "   [SIDOrganizzazione] ASC,"
        Script += "   [SIDContratto] ASC,"
        Script += "   [Data] ASC"
        Script += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


        Return Script
    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneCorrente As New Version(2, 5, 9)
        Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_2_5_9()
        Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        Dim Script As String
        Script = "  BEGIN TRANSACTION"
        ' The existence test compares upper-cased names in sys.objects without a schema or type
        ' filter, so any object with this name skips creation.
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
        Script += "     END"
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function


    ''' <summary>
    ''' At 3.0.0 SIDContratto is no longer part of the definition and the key narrows to
    ''' (SIDOrganizzazione, Data); this text is used only when the table is absent.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String

        Script = " ("
        Script += "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script += "	[Data] [datetime] NOT NULL,"
        Script += "	[ChiamateAperteTotali] [int] NOT NULL,"
        Script += "	[ChiamateChiuseTotali] [int] NOT NULL,"
        Script += "	[ChiamateSospeseTotali] [int] NOT NULL"
        Script += "	) ON [PRIMARY]"

        Return Script
    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String


        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script += "  ("
        Script += "  [SIDOrganizzazione] ASC,"
        Script += "  [Data] ASC"
        Script += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


        Return Script
    End Function


    ''' <summary>
    ''' Example: a database that already holds the 2.5.9 table keeps its SIDContratto column and
    ''' three-column key after this step; only the no-change message is printed.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()

        Dim VersioneCorrente As New Version(3, 0, 0)
        Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
        Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()

        Dim Script As String
        Script = "  BEGIN TRANSACTION"
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
        Script += "     END"
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function


    ''' <summary>
    ''' Returns an empty string because the 3.0.3 step creates nothing; the constraint builder below
    ''' does the same.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_3() As String
        Return ""
    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_0_3() As String
        Return ""
    End Function


    ''' <summary>
    ''' Unlike the earlier steps, the drop is neither wrapped in a transaction nor guarded by an
    ''' existence test, so it acts on the dbo table of this name directly.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        MyBase.ScriptServicePack_3_0_3()

        Dim VersioneCorrente As New Version(3, 0, 3)
        Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_3()
        Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_3()

        Dim Script As String
        Script = "DROP TABLE [dbo].[" & NomeOggetto & "]"

        Return Script
    End Function

End Class
