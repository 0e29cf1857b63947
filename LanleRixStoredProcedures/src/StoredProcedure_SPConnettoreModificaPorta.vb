''' <summary>
''' Provides the SQL text that creates the CLR stored procedure SPConnettoreModificaPorta at schema
''' versions 2.5.9, 3.0.0 and 3.5.0, plus the grant that accompanies it. Each ScriptServicePack_X
''' puts CREATE PROCEDURE [dbo].[name] in front of the text from the matching
''' ScriptCreazioneParametri_X, which ends in the same EXTERNAL NAME binding every time. ScriptGrant
''' returns only a view-definition line ending with its Cr, and it refers to an object the CREATE
''' text must have produced first.
''' </summary>
Public Class StoredProcedure_SPConnettoreModificaPorta
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreModificaPorta"
        ' Version("2.5.0") has Build 0, so it sorts below the 2.5.9 of the first script pair.
        Me.VersioneDiCreazione_inherited = New Version("2.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 2.5.9"
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim SQL_RITORNO As String

        ' Five parameters, the same shape as the 2.5.9 list of SPConnettoreAggiungi: the OUTPUT
        ' pair, two nvarchar(4000) strings and @PortaTCP as int. The int type does not limit the
        ' port to 0 to 65535.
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

        ' The header ends with ']' and the list starts with three spaces, so no separator is added
        ' between them.
        Return RitornoFunzione
    End Function
#End Region
    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.0.0"
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim SQL_RITORNO As String

        ' Same text as the 2.5.9 list, as a separate string, so the 3.0.0 procedure keeps that
        ' signature.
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
    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' At 3.5.0 @NomeServizioNT is dropped and @SwTestaDirittiEsecuzione and @GUIDConnettore
        ' are inserted before @NomeServerConnettore, giving six parameters with @PortaTCP still
        ' last. SQL Server checks at CREATE time that the CLR method's parameter count and types
        ' match, so a method still shaped for 3.0.0 makes this text fail.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SwTestaDirittiEsecuzione [bit]," &
                     "   @GUIDConnettore [uniqueidentifier]," &
                     "   @NomeServerConnettore [nvarchar](4000)," &
                     "   @PortaTCP [int]" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_5_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        ' Example: ' CREATE PROCEDURE [dbo].[SPConnettoreModificaPorta]   @Ritorno [int] OUTPUT,
        ' ...   @PortaTCP [int] WITH EXECUTE AS OWNER AS EXTERNAL NAME ...', on one line.
        Return RitornoFunzione
    End Function
#End Region

End Class
