''' <summary>
''' Generates the SQL text for the CLR stored procedure
''' SPConnettoreDisapprovaAggiornamentoOggettoHardware, given 3.5.0 as creation version.
''' ScriptServicePack_3_5_0 creates it by calling ScriptCreazioneParametri_3_5_0 for the parameters
''' and binding and adding the CREATE PROCEDURE header. ScriptGrant does not depend on those two but
''' refers to the same name, so its text belongs after the CREATE.
''' </summary>
Public Class StoredProcedure_SPConnettoreDisapprovaAggiornamentoOggettoHardware
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreDisapprovaAggiornamentoOggettoHardware"
        Me.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' Execute is granted only to ConnettoriLanleRix. The grants are joined by a Cr, and the
            ' last one has no terminator.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' @SwTestaDirittiEsecuzione is a bit, so it holds 0, 1 or NULL, and any non-zero number a
        ' caller passes becomes 1. The list is the same six parameters used by the approval
        ' procedures, including the nvarchar(max) notes.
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

        ' No separator is added between header and list, because the header ends with ']' and the
        ' list begins with three spaces.
        Return RitornoFunzione
    End Function
#End Region

End Class
