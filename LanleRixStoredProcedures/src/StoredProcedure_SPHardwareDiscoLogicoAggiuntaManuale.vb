' Builds the 3.5.0 creation script and grants for SPHardwareDiscoLogicoAggiuntaManuale, a
' procedure whose body is the same-named method of the LanleRixDatabase assembly. Only the 3_5_0
' overrides exist, in line with the creation version.
Imports System.Text

Public Class StoredProcedure_SPHardwareDiscoLogicoAggiuntaManuale
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareDiscoLogicoAggiuntaManuale"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sc As New StringBuilder

            ' vbCr alone separates the two GRANT statements, and execute goes to
            ' SupervisoriLanleRix and OperatoriLanleRix.
            sc.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sc.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return sc.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sc As New StringBuilder

        ' The thirteen parameters come in a fixed order. @Size and @FreeSpace are bigint
        ' (SqlInt64), while the other fields after the SIDs are nvarchar with per-field limits,
        ' from 20 characters for @DeviceID and @FileSystem up to 255 for @ProviderName.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DeviceID [nvarchar](20)," &
                  "   @Description [nvarchar](50)," &
                  "   @FileSystem [nvarchar](20)," &
                  "   @Size [bigint]," &
                  "   @FreeSpace [bigint]," &
                  "   @ProviderName [nvarchar](255)," &
                  "   @VolumeSerialNumber [nvarchar](100)," &
                  "   @VolumeName [nvarchar](50)" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    ''' <summary>
    ''' Prefixes the CREATE PROCEDURE header. The leading spaces of the parameter text separate it
    ''' from the bracketed name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()
    End Function
End Class
