''' <summary>
''' Holds the SQL text for the CLR stored procedure
''' SPConnettoreEliminaListaApprovazioneOggettiHardware, recorded as created at schema 3.5.0.
''' ScriptServicePack_3_5_0 prefixes CREATE PROCEDURE [dbo].[name] to the list and binding from
''' ScriptCreazioneParametri_3_5_0. ScriptGrant gives view definition and execute on that name, so
''' its text must follow the CREATE.
''' </summary>
Public Class StoredProcedure_SPConnettoreEliminaListaApprovazioneOggettiHardware
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreEliminaListaApprovazioneOggettiHardware"
        Me.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' Execute goes to ConnettoriLanleRix only. The grants are separated by a Cr, and the last
            ' one has no terminator.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' @MinutiDaTenere is an int, so the type alone admits 0 and negative values; no range is
        ' checked in this declaration. The five parameters match those of
        ' SPConnettoreEliminaListaApprovazionePostazioni.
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

        ' Example: ' CREATE PROCEDURE [dbo].[SPConnettoreEliminaListaApprovazioneOggettiHardware]
        ' @Ritorno [int] OUTPUT, ...', on one line.
        Return RitornoFunzione
    End Function
#End Region

End Class
