' Creates SPHardwareDiscoFisicoAggiuntaManuale, whose work is done by the same-named method in the
' LanleRixDatabase assembly, and grants view and execute rights on it. Only the 3_5_0 scripts are
' overridden, which matches the creation version set in the constructor.
Imports System.Text

Public Class StoredProcedure_SPHardwareDiscoFisicoAggiuntaManuale
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareDiscoFisicoAggiuntaManuale"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sc As New StringBuilder

            sc.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sc.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return sc.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sc As New StringBuilder

        ' Parameter sizes are fixed here; for example, @DeviceID takes at most 20 characters and
        ' @Manufacturer 30, and SQL Server truncates longer string arguments to these lengths.
        ' @Size is bigint (SqlInt64 on the CLR side), and all fourteen parameters must keep this
        ' order.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DeviceID [nvarchar](20)," &
                  "   @Caption [nvarchar](100)," &
                  "   @InterfaceType [nvarchar](20)," &
                  "   @MediaType [nvarchar](30)," &
                  "   @FirmwareRevision [nvarchar](20)," &
                  "   @Manufacturer [nvarchar](30)," &
                  "   @Model [nvarchar](50)," &
                  "   @SerialNumber [nvarchar](100)," &
                  "   @Size [bigint]" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    ''' <summary>
    ''' The header and the parameter text together form one CREATE PROCEDURE statement, with no
    ''' parentheses around the list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()
    End Function
End Class
