''' <summary>
''' Describes SPShareATicketAssignedToMyGroups, created at schema 3.5.0. Because of that it has
''' only a 3.5.0 script.
''' </summary>
Public Class StoredProcedure_SPShareATicketAssignedToMyGroups
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The identifying fields are set after the base constructor. No removal version is assigned.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        NomeOggetto_inherited = "SPShareATicketAssignedToMyGroups"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Unlike the other procedures in this group, EXECUTE goes to UtentiPublic rather than
    ''' SupervisoriLanleRix.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim OutputGRANT As String = ""

            OutputGRANT &= "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Both grants target the same role, joined by a single vbCr.
            OutputGRANT &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return OutputGRANT

        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' There are ten parameters in this order, and the CLR method must match them.
        ' @AnnoRiferimento is a smallint, so it only holds values from -32768 to 32767, and
        ' @TestoWorkInfo is nvarchar(MAX) rather than 4000.
        Return "" &
           "   @Ritorno [int] OUTPUT," &
           "   @StringaErrore [nvarchar](4000) OUTPUT," &
           "   @SwTestaDirittiEsecuzione [bit]," &
           "   @SIDOrganizzazione [uniqueidentifier]," &
           "   @SIDTipoChiamata [uniqueidentifier]," &
           "   @AnnoRiferimento [smallint]," &
           "   @NumeroChiamata [int]," &
           "   @SIDPostazione [uniqueidentifier]," &
           "   @TestoWorkInfo [nvarchar](MAX)," &
           "   @SwPublic [bit]" &
           " WITH EXECUTE AS OWNER" &
           " AS" &
           " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' It uses the same CREATE prefix as the other procedures, applied to the ten-parameter
        ' list.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


End Class
