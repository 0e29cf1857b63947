''' <summary>
''' Carries the SQL text for the CLR stored procedure
''' SPConnettoreApprovaAggiornamentoOggettoHardware, whose constructor sets 3.5.0 as creation
''' version. Its only versioned pair is the 3.5.0 one: ScriptServicePack_3_5_0 prefixes CREATE
''' PROCEDURE [dbo].[name] to the list from ScriptCreazioneParametri_3_5_0. ScriptGrant yields two
''' grant lines that name the procedure, so they can only succeed after that CREATE has run.
''' </summary>
Public Class StoredProcedure_SPConnettoreApprovaAggiornamentoOggettoHardware
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreApprovaAggiornamentoOggettoHardware"
        Me.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' Execute goes to ConnettoriLanleRix alone. The grant lines are Cr-separated, and the
            ' last one has no terminator.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' @NoteApprovazione is nvarchar(max), so approval notes are not capped at 4000 characters
        ' as the other strings in these procedures are. The six-parameter list is identical to
        ' those of the other three approve and disapprove classes here.
        SQL_RITORNO = "   @Ritorno [int] OUTPUT," &
                     "   @StringaErrore [nvarchar](4000) OUTPUT," &
                     "   @SwTestaDirittiEsecuzione [bit]," &
                     "   @GUIDConnettore [uniqueidentifier]," &
                     "   @GUIDOggetto [uniqueidentifier]," &
                     "   @NoteApprovazione [nvarchar](max)" &
                     " WITH EXECUTE AS OWNER" &
                     " AS" &
                     " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"

        Return SQL_RITORNO
    End Function
    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ScriptServicePack_3_5_0() As String

        'Creo la stringa da mettere nello script di aggiornamento
        Dim RitornoFunzione As String = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

        ' CREATE PROCEDURE must be the only statement in its batch, and this text carries no GO,
        ' so it works only when sent as a batch of its own.
        Return RitornoFunzione
    End Function
#End Region

End Class
