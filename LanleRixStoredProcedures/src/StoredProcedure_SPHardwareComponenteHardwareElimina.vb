' Produces the creation and grant scripts for SPHardwareComponenteHardwareElimina, a procedure
' whose body is the same-named method of the LanleRixDatabase assembly. All four script versions
' pass @Ritorno first and end with @SIDOrganizzazione, @SIDHardware and @SIDComponenteHardware.
' The later versions only insert an error output and a bit flag between these. ScriptServicePack_x
' simply prepends CREATE PROCEDURE to ScriptCreazioneParametri_x, and the only value the members
' share is Me.NomeOggetto.
Imports System.Text

Public Class StoredProcedure_SPHardwareComponenteHardwareElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareComponenteHardwareElimina"

        ' Records 2.5.0 as the schema version that introduced the procedure.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sc As New StringBuilder

            ' View definition goes to FunzioniComuni35.UtentiPublic, and execute goes only to
            ' SupervisoriLanleRix and OperatoriLanleRix. A bare vbCr keeps the two statements
            ' apart, and SQL Server reads it as whitespace.
            sc.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sc.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return sc.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sc As New StringBuilder

        ' SQL Server binds a CLR procedure's parameters to the method by position and type, so
        ' this order and these types must match the method in the LanleRixDatabase assembly. The
        ' fragments are joined with no line breaks: each starts with spaces, and only the last one
        ' has no trailing comma.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @SIDComponenteHardware [uniqueidentifier]" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' For example, the result starts " CREATE PROCEDURE
        ' [dbo].[SPHardwareComponenteHardwareElimina]   @Ritorno [int] OUTPUT,". The fragment's
        ' leading spaces are the only separator after the closing bracket.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sc As New StringBuilder

        ' Identical to the 2_5_9 parameter text.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @SIDComponenteHardware [uniqueidentifier]" &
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

        ' 3_0_3 puts @StringaErrore nvarchar(4000) OUTPUT in second place, so the matching CLR
        ' method gains a ByRef string right after @Ritorno.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @SIDComponenteHardware [uniqueidentifier]" &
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

        ' 3_5_0 adds @SwTestaDirittiEsecuzione as the third parameter. As a bit, it maps to
        ' SqlBoolean on the CLR side.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @SIDComponenteHardware [uniqueidentifier]" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    ''' <summary>
    ''' Only the procedure header is added here. The WITH EXECUTE AS OWNER clause inside the
    ''' parameter text makes the body run under the owner's security context.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()
    End Function
End Class
