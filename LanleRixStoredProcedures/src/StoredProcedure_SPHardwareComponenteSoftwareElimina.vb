' Emits the T-SQL that creates SPHardwareComponenteSoftwareElimina as a procedure run by the
' same-named method of the LanleRixDatabase assembly, along with its grants. The parameter lists
' differ by version: 2_5_9 and 3_0_0 match, 3_0_3 adds @StringaErrore, and 3_5_0 adds
' @SwTestaDirittiEsecuzione and @SoftwareProvider. Every ScriptServicePack_x is built from the
' ScriptCreazioneParametri_x with the same suffix, and Me.NomeOggetto is the only shared input.
Imports System.Text

Public Class StoredProcedure_SPHardwareComponenteSoftwareElimina
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Passes the schema version to the base class, then sets only inherited fields.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareComponenteSoftwareElimina"

        ' 2.5.0 is the creation version recorded for this procedure.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sc As New StringBuilder

            ' vbCr keeps the view-definition grant and the execute grant apart as separate
            ' statements in one batch.
            sc.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sc.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return sc.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sc As New StringBuilder

        ' Unlike SPHardwareComponenteSoftwareAggiuntaManuale, this procedure takes no @Patch. The
        ' description is the last argument after the two SIDs.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The result begins " CREATE PROCEDURE [dbo].[SPHardwareComponenteSoftwareElimina]
        ' @Ritorno [int] OUTPUT," and ends with the EXTERNAL NAME clause naming the same method.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sc As New StringBuilder

        ' Same text as the 2_5_9 variant.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)" &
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

        ' @StringaErrore nvarchar(4000) OUTPUT is added second, so the CLR method needs a ByRef
        ' SqlString right after @Ritorno.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)" &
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

        ' From 3_5_0 there are seven parameters. @SwTestaDirittiEsecuzione comes third and
        ' @SoftwareProvider sits before the description, the same order as the adding procedure
        ' minus its @Patch.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @SoftwareProvider [nvarchar](4000)," &
                  "   @DescrizioneComponenteSoftware [nvarchar](4000)" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()
    End Function
End Class
