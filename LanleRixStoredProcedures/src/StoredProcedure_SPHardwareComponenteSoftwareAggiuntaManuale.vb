' Generates the creation script and grants for SPHardwareComponenteSoftwareAggiuntaManuale, which
' is bound to the same-named method of the LanleRixDatabase assembly. In all four versions the
' last two parameters stay @DescrizioneComponenteSoftware and @Patch. Version 3_0_3 adds an
' error-text output, and 3_5_0 adds a bit flag and @SoftwareProvider. Each ScriptServicePack_x
' wraps the ScriptCreazioneParametri_x of the same suffix in a CREATE PROCEDURE header.
Imports System.Text

Public Class StoredProcedure_SPHardwareComponenteSoftwareAggiuntaManuale
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The schema version goes to the base constructor unchanged. The three inherited fields set
    ''' after it mark this object as a stored procedure with a fixed name.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareComponenteSoftwareAggiuntaManuale"

        ' 2.5.0 is the recorded creation version.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sc As New StringBuilder

            ' Two GRANT statements are separated only by vbCr: view definition for UtentiPublic,
            ' and execute for SupervisoriLanleRix and OperatoriLanleRix.
            sc.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sc.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return sc.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sc As New StringBuilder

        ' @Patch is written as bit without brackets, which T-SQL treats the same as [bit]. It maps
        ' to SqlBoolean and must stay the last argument of the CLR method.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)," &
                  "   @Patch bit" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The space before CREATE plus the fragment's own leading spaces give "...
        ' [dbo].[SPHardwareComponenteSoftwareAggiuntaManuale]   @Ritorno ...".
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sc As New StringBuilder

        ' Same text as the 2_5_9 variant.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)," &
                  "   @Patch bit" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim sc As New StringBuilder

        ' From 3_0_3 on, @StringaErrore nvarchar(4000) OUTPUT is the second parameter.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)," &
                  "   @Patch bit" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_3()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sc As New StringBuilder

        ' 3_5_0 inserts two parameters: @SwTestaDirittiEsecuzione third, and @SoftwareProvider
        ' just before @DescrizioneComponenteSoftware. The CLR method therefore takes eight
        ' arguments in this order.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @SoftwareProvider [nvarchar](4000)," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)," &
                  "   @Patch bit" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()
    End Function
End Class
