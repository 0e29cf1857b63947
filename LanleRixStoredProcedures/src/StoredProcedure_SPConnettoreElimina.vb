''' <summary>
''' Supplies the SQL text for the CLR stored procedure SPConnettoreElimina at schema versions 2.5.9,
''' 3.0.0 and 3.5.0. For each version, ScriptServicePack_X calls the matching
''' ScriptCreazioneParametri_X and puts CREATE PROCEDURE [dbo].[name] before it. Every version binds
''' to the same CLR method. ScriptGrant grants view definition alone and is separate text that needs
''' the procedure to exist.
''' </summary>
Public Class StoredProcedure_SPConnettoreElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreElimina"
        ' Version("2.5.0") gives Major 2, Minor 5, Build 0, so the first script pair's 2.5.9
        ' compares higher because Build 9 exceeds 0.
        Me.VersioneDiCreazione_inherited = New Version("2.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' The text ends with its Cr; here it is grant view definition on
            ' [dbo].[SPConnettoreElimina] to [...] followed by a carriage return without a line
            ' feed.
            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 2.5.9"
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim SQL_RITORNO As String

        ' Four parameters, the shortest list in these classes: the OUTPUT pair plus
        ' @NomeServerConnettore and @NomeServizioNT.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_2_5_9() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

        Return RitornoFunzione
    End Function
#End Region

#Region "Versione 3.0.0"
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim SQL_RITORNO As String

        ' Identical to the 2.5.9 list, so the 3.0.0 CREATE produces the same four-parameter
        ' procedure.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_0_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()

        Return RitornoFunzione
    End Function
#End Region

#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' From 3.5.0 @NomeServizioNT is gone and @SwTestaDirittiEsecuzione and @GUIDConnettore are
        ' inserted before @NomeServerConnettore, giving five parameters. A CLR method still shaped
        ' for 3.0.0 no longer matches, and SQL Server checks parameter count and types at CREATE
        ' time.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SwTestaDirittiEsecuzione [bit]," &
                     "   @GUIDConnettore [uniqueidentifier]," &
                     "   @NomeServerConnettore [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_5_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        ' Example: ' CREATE PROCEDURE [dbo].[SPConnettoreElimina]   @Ritorno [int] OUTPUT, ...
        ' @NomeServerConnettore [nvarchar](4000) WITH EXECUTE AS OWNER AS EXTERNAL NAME
        ' [LanleRixDatabase]...'.
        Return RitornoFunzione
    End Function
#End Region

End Class
