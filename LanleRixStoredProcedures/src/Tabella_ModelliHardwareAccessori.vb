''' <summary>
''' Questa classe gestisce la definizione della tabella ModelliHardwareAccessori
''' </summary>
Public Class Tabella_ModelliHardwareAccessori
    Inherits ElementoDatabaseGenerico


    Sub New(VersioneSchema As Version)
        ' The base constructor gets the schema version first. The fields set next supply the
        ' object kind, the name used in every script, and the creation version.
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "ModelliHardwareAccessori"
        ' The table is first created by the 3.0.0 service-pack script in this class.
        VersioneDiCreazione_inherited = New Version(3, 0, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Result As String

            ' View definition goes to the public users role. Select goes to the supervisor,
            ' operator and call-center roles named in FunzioniComuni35. A carriage return
            ' separates the two statements.
            Result = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Result &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Result
        End Get
    End Property


    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String

        ' There are seven uniqueidentifier columns and no modification columns. Each row only
        ' pairs a hardware model, identified by type, producer and model, with an accessory model
        ' identified the same way, within an organization.
        Return " (" &
                    " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    " [SIDTipoHardware] [uniqueidentifier] NOT NULL," &
                    " [SIDProduttoreHardware] [uniqueidentifier] NOT NULL," &
                    " [SIDModelloHardware] [uniqueidentifier] NOT NULL," &
                    " [SIDTipoHardwareAccessorio] [uniqueidentifier] NOT NULL," &
                    " [SIDProduttoreHardwareAccessorio] [uniqueidentifier] NOT NULL," &
                    " [SIDModelloHardwareAccessorio] [uniqueidentifier] NOT NULL" &
                    "	) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String


        ' Every column is in the clustered key, so the same model–accessory pairing cannot be
        ' stored twice in one organization. Rows sort by organization, then by the main model's
        ' type, producer and model, then the accessory's. All accessories of one model are
        ' therefore adjacent.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDTipoHardware] ASC," &
                    "  [SIDProduttoreHardware] ASC," &
                    "  [SIDModelloHardware] ASC," &
                    "  [SIDTipoHardwareAccessorio] ASC," &
                    "  [SIDProduttoreHardwareAccessorio] ASC," &
                    "  [SIDModelloHardwareAccessorio] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


    End Function


    Public Overrides Function ScriptServicePack_3_0_0() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 0, 0)


        ' The base method's return value is ignored. The script is built only from the 3.0.0 parts
        ' of this class.
        MyBase.ScriptServicePack_3_0_0()

        Creazione = ScriptCreazioneColonne_3_0_0()

        Constraint = ScriptAggiuntaConstraint_3_0_0()

        ' The fragments are joined without line breaks, and their leading spaces keep SQL tokens
        ' separate.
        Script = "  BEGIN TRANSACTION"

        ' Upper-casing both sides makes the lookup case-insensitive. Any sys.objects entry named
        ' MODELLIHARDWAREACCESSORI, of any type, skips creation.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The table and its key PK_ModelliHardwareAccessori are created in the same branch and
        ' transaction.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' An existing table is not altered. The script only prints that version 3.0.0 brings no
        ' changes.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

        ' The 3.5.0 columns are identical to the 3.0.0 ones, so either script yields the same
        ' table.
        Return " (" &
                    " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    " [SIDTipoHardware] [uniqueidentifier] NOT NULL," &
                    " [SIDProduttoreHardware] [uniqueidentifier] NOT NULL," &
                    " [SIDModelloHardware] [uniqueidentifier] NOT NULL," &
                    " [SIDTipoHardwareAccessorio] [uniqueidentifier] NOT NULL," &
                    " [SIDProduttoreHardwareAccessorio] [uniqueidentifier] NOT NULL," &
                    " [SIDModelloHardwareAccessorio] [uniqueidentifier] NOT NULL" &
                    "	) ON [PRIMARY]"

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String


        ' The key is the same as in 3.0.0: all seven columns in the same order.
        Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                    "  [SIDOrganizzazione] ASC," &
                    "  [SIDTipoHardware] ASC," &
                    "  [SIDProduttoreHardware] ASC," &
                    "  [SIDModelloHardware] ASC," &
                    "  [SIDTipoHardwareAccessorio] ASC," &
                    "  [SIDProduttoreHardwareAccessorio] ASC," &
                    "  [SIDModelloHardwareAccessorio] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"


    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 5, 0)


        ' The base 3.5.0 result is not used. This override returns its own script.
        MyBase.ScriptServicePack_3_5_0()

        Creazione = ScriptCreazioneColonne_3_5_0()

        Constraint = ScriptAggiuntaConstraint_3_5_0()

        Script = "  BEGIN TRANSACTION"

        ' This is the same case-insensitive, type-agnostic name check as in the 3.0.0 script.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' This runs only when no object with the name exists. It creates the table and immediately
        ' adds its primary key.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' When the table is already present, whether created at 3.0.0 or 3.5.0, the script prints
        ' a no-change message and stops.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


End Class
