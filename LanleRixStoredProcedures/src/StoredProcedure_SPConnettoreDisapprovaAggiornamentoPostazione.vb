''' <summary>
''' Supplies the SQL text for the CLR stored procedure
''' SPConnettoreDisapprovaAggiornamentoPostazione, recorded as created at schema 3.5.0.
''' ScriptServicePack_3_5_0 places CREATE PROCEDURE [dbo].[name] before the parameter list and
''' binding from ScriptCreazioneParametri_3_5_0. ScriptGrant returns a view-definition line and an
''' execute line for that same name, so it applies only once the CREATE has run.
''' </summary>
Public Class StoredProcedure_SPConnettoreDisapprovaAggiornamentoPostazione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        'Descrizione
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPConnettoreDisapprovaAggiornamentoPostazione"
        Me.VersioneDiCreazione_inherited = New Version("3.5.0")
    End Sub

    '---------------------------------------------------------------------------------------------------------------------------
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            'Creo lo script per ridare la GRANT
            Dim RitornoFunzione As String = ""

            'Sul Package (inteso come versione 2000 di Package)
            RitornoFunzione &= "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & ControlChars.Cr

            ' Only ConnettoriLanleRix gets execute. The two lines are separated by a Cr, and the last
            ' one has no terminator.
            RitornoFunzione &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & ConnettoriLanleRix & "]"

            Return RitornoFunzione
        End Get
    End Property

    '---------------------------------------------------------------------------------------------------------------------------
#Region "Versione 3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim SQL_RITORNO As String

        ' WITH EXECUTE AS OWNER makes permission checks inside the procedure use its owner's
        ' rights rather than the caller's, so a caller needs only the execute permission from
        ' ScriptGrant. The six parameters match the other disapproval procedure exactly.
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

        ' Example: ' CREATE PROCEDURE [dbo].[SPConnettoreDisapprovaAggiornamentoPostazione]
        ' @Ritorno [int] OUTPUT, ...', all on one line.
        Return RitornoFunzione
    End Function
#End Region

End Class
