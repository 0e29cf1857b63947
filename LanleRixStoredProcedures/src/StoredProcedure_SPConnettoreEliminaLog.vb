''' <summary>
''' Assembles the SQL text that creates the CLR stored procedure SPConnettoreEliminaLog at schema
''' versions 2.5.9, 3.0.0, 3.0.1 and 3.5.0, the most versions of any class here, together with its
''' grant text. Each ScriptServicePack_X asks the matching ScriptCreazioneParametri_X for the
''' parameter list and CLR binding and places CREATE PROCEDURE [dbo].[name] in front. The signature
''' grows from five parameters to six at 3.0.1 and to seven at 3.5.0, and every version binds to the
''' same CLR method name. ScriptGrant is separate text that names the procedure, so it only succeeds
''' once a CREATE has run.
''' </summary>
Public Class StoredProcedure_SPConnettoreEliminaLog
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreEliminaLog"
        ' Only a creation version is recorded; this constructor assigns no deletion version.
        Me.VersioneDiCreazione_inherited = New Version("2.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' The grant lines are separated by ControlChars.Cr alone, and this last one has no
            ' terminator, so anything appended later must add its own separator. Execute goes only
            ' to the principal in ConnettoriLanleRix; UtentiPublic gets view definition only.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 2.5.9"
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim SQL_RITORNO As String

        ' Five parameters: the OUTPUT pair, @NomeServerConnettore and @NomeServizioNT as
        ' nvarchar(4000), and @GiorniDaTenere as int, which the declaration accepts at any 32-bit
        ' value, including 0 or negatives.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @GiorniDaTenere [int]" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_2_5_9() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()



        ' The blank lines add nothing; the result is exactly the header followed by the 2.5.9
        ' list.
        Return RitornoFunzione
    End Function
#End Region
    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.0.0"
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim SQL_RITORNO As String

        ' Character for character the 2.5.9 list, kept as its own string, so the 3.0.0 procedure
        ' has the same five-parameter signature.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @GiorniDaTenere [int]" &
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

#Region "Versione 3.0.1"
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim SQL_RITORNO As String

        ' 3.0.1 appends @DescrizioneEventoCancellazione as a sixth parameter, so @GiorniDaTenere
        ' now carries a trailing comma. Because CLR parameters are matched by position, the CLR
        ' method must take this string as its last argument.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @NomeServizioNT [nvarchar](4000)," &
                     "   @GiorniDaTenere [int]," &
                     "   @DescrizioneEventoCancellazione [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_0_1() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_1()

        ' Example: ' CREATE PROCEDURE [dbo].[SPConnettoreEliminaLog]   @Ritorno [int] OUTPUT, ...
        ' @DescrizioneEventoCancellazione [nvarchar](4000) WITH EXECUTE AS OWNER AS EXTERNAL NAME
        ' ...', all on one line.
        Return RitornoFunzione
    End Function
#End Region

#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' 3.5.0 drops @NomeServizioNT and puts @SwTestaDirittiEsecuzione and @GUIDConnettore right
        ' after the OUTPUT pair, giving seven parameters; the three trailing ones keep their 3.0.1
        ' order.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SwTestaDirittiEsecuzione [bit]," &
                     "   @GUIDConnettore [uniqueidentifier]," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @GiorniDaTenere [int]," &
                     "   @DescrizioneEventoCancellazione [nvarchar](4000)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_5_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        ' As in every step this is CREATE, not ALTER, and CREATE PROCEDURE must be alone in its
        ' batch, so the text fails if the procedure already exists or if another statement shares
        ' its batch.
        Return RitornoFunzione
    End Function
#End Region

End Class
