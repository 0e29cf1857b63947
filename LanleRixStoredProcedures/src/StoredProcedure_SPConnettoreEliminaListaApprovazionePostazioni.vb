''' <summary>
''' Produces the SQL text for the CLR stored procedure
''' SPConnettoreEliminaListaApprovazionePostazioni, recorded as created at schema 3.5.0.
''' ScriptServicePack_3_5_0 builds the CREATE statement by putting the header before the text of
''' ScriptCreazioneParametri_3_5_0. ScriptGrant returns two Cr-joined grant lines for the same name,
''' usable only after the CREATE.
''' </summary>
Public Class StoredProcedure_SPConnettoreEliminaListaApprovazionePostazioni
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreEliminaListaApprovazionePostazioni"
        Me.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' Only ConnettoriLanleRix may execute. The lines are joined by Cr, and the last one has
            ' no terminator.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' The OUTPUT pair comes first, so the CLR method takes @Ritorno and @StringaErrore by
        ' reference as its first two arguments; the three input parameters follow in this order.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SwTestaDirittiEsecuzione [bit]," &
                     "   @GUIDConnettore [uniqueidentifier]," &
                     "   @MinutiDaTenere [int]" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_5_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        ' Example: ' CREATE PROCEDURE [dbo].[SPConnettoreEliminaListaApprovazionePostazioni]
        ' @Ritorno [int] OUTPUT, ...', on one line.
        Return RitornoFunzione
    End Function
#End Region

End Class
