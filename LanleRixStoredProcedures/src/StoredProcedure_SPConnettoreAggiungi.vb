''' <summary>
''' Produces the SQL text that creates and grants the CLR stored procedure SPConnettoreAggiungi at
''' the 2.5.9, 3.0.0 and 3.5.0 schema versions. The constructor records object type, name and
''' creation version. Each ScriptServicePack_X prefixes CREATE PROCEDURE [dbo].[name] to the text
''' returned by the matching ScriptCreazioneParametri_X, and every version binds to the same CLR
''' method in LanleRixDatabase. ScriptGrant is built separately and grants only view definition;
''' because it names the procedure, its text can only succeed after a CREATE has run.
''' </summary>
Public Class StoredProcedure_SPConnettoreAggiungi
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Only the creation version is assigned; VersioneDiEliminazione_inherited keeps whatever the
    ''' base constructor left in it.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreAggiungi"
        Me.VersioneDiCreazione_inherited = New Version("2.5.0")
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' Only view definition is granted here, and no execute grant to ConnettoriLanleRix is
            ' produced. The text ends with a Cr, unlike the files that add an execute line.
            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 2.5.9"
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim SQL_RITORNO As String

        ' Five parameters: the OUTPUT pair, two nvarchar(4000) strings and @PortaTCP as int. An
        ' int admits any 32-bit value, so a port such as 70000 passes this declaration; no range
        ' is enforced here.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @PortaTCP [int]" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_2_5_9() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()

        ' Example result, on one line: ' CREATE PROCEDURE [dbo].[SPConnettoreAggiungi]   @Ritorno
        ' [int] OUTPUT,   @StringaErrore [nvarchar](4000) OUTPUT, ...'.
        Return RitornoFunzione
    End Function
#End Region

#Region "Versione 3.0.0"
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim SQL_RITORNO As String

        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @PortaTCP [int]" &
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

        ' The signature grows from five to thirteen parameters: @SwTestaDirittiEsecuzione and
        ' @GUIDConnettore come right after the OUTPUT pair, and @NomeServizioNT now precedes
        ' @NomeServerConnettore. SQL Server matches CLR parameters by position, so the CLR method
        ' must list them in this exact order; @IconaConnettore as varbinary(max) carries up to
        ' 2^31-1 bytes.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SwTestaDirittiEsecuzione [bit]," &
                     "   @GUIDConnettore [uniqueidentifier]," &
                     "   @NomeConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @PortaTCP [int]," &
                     "   @TipoConnettore [tinyint]," &
                     "   @IconaConnettore [varbinary](max)," &
                     "   @ManageHardwareObjects [bit]," &
                     "   @ManageWorkstations [bit]," &
                     "   @ApprovazioneClientRichiesta [bit]" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_5_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        ' Like the older steps this emits CREATE, not ALTER, so the 3.5.0 text fails if the
        ' procedure still exists when it runs.
        Return RitornoFunzione
    End Function
#End Region

End Class
