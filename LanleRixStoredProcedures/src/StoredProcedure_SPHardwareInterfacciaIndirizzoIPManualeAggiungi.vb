' Generates the creation and grant scripts, from schema 3.5.0, for
' SPHardwareInterfacciaIndirizzoIPManualeAggiungi, which runs the same-named method of the
' LanleRixDatabase assembly.
Imports System.Text

Public Class StoredProcedure_SPHardwareInterfacciaIndirizzoIPManualeAggiungi
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareInterfacciaIndirizzoIPManualeAggiungi"

        ' The creation version is 3.5.0, and only the 3_5_0 scripts are overridden.
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sc As New StringBuilder

            sc.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            ' Execute is granted to SupervisoriLanleRix only, as for the other interface
            ' procedures, and not to OperatoriLanleRix.
            sc.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]")

            Return sc.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sc As New StringBuilder

        ' Seven parameters, in the order the CLR method must declare them: two OUTPUT values, the
        ' bit flag, three uniqueidentifier SIDs, and @IndirizzoIP as nvarchar(4000).
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @SIDInterfaccia [uniqueidentifier]," &
                  "   @IndirizzoIP [nvarchar](4000)" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    ''' <summary>
    ''' Prepends " CREATE PROCEDURE [dbo].[...]" using Me.NomeOggetto, the same name that ends the
    ''' EXTERNAL NAME clause.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()
    End Function
End Class
