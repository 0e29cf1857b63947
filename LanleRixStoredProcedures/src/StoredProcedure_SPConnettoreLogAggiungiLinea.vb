''' <summary>
''' Produces the SQL text for the CLR stored procedure SPConnettoreLogAggiungiLinea, recorded as
''' created at schema 3.5.0. ScriptServicePack_3_5_0 joins CREATE PROCEDURE [dbo].[name] to the list
''' and binding from ScriptCreazioneParametri_3_5_0. ScriptGrant gives view definition to
''' UtentiPublic and execute to ConnettoriLanleRix on that name, so it follows the CREATE.
''' </summary>
Public Class StoredProcedure_SPConnettoreLogAggiungiLinea
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreLogAggiungiLinea"
        Me.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' This last grant has no Cr after it, so the text ends at the closing bracket and
            ' exactly one Cr separates the two lines.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property
    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' Nine parameters. Compared with the list in
        ' StoredProcedure_SPBrariDexLogAggiungiLinea_ELIMINATA, @NomeServizioNT and @Indent are
        ' gone and @SwTestaDirittiEsecuzione and @GUIDConnettore follow the OUTPUT pair;
        ' @CodiceRiga and @TipoOggetto stay tinyint, limited to 0 to 255.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SwTestaDirittiEsecuzione [bit]," &
                     "   @GUIDConnettore [uniqueidentifier]," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @CodiceRiga [tinyint]," &
                     "   @RigaLog [nvarchar](4000)," &
                     "   @TipoOggetto [tinyint]," &
                     "   @NomeOggetto [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_5_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        Return RitornoFunzione
    End Function
#End Region

End Class
