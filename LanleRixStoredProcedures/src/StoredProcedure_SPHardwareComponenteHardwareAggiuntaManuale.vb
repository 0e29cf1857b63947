' Builds the T-SQL that registers SPHardwareComponenteHardwareAggiuntaManuale as a CLR-backed
' procedure and grants rights on it. The constructor fixes the object's kind, name and creation
' version. Every script reads Me.NomeOggetto, so the [dbo] procedure name and the method name
' after EXTERNAL NAME are always the same string. Each ScriptServicePack_x puts a CREATE PROCEDURE
' header in front of the ScriptCreazioneParametri_x with the same suffix. No member keeps state,
' so the methods can be called in any order.
Imports System.Text

Public Class StoredProcedure_SPHardwareComponenteHardwareAggiuntaManuale
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareComponenteHardwareAggiuntaManuale"

        ' 2.5.0 is recorded as the creation version, while the script overrides below carry the
        ' suffixes 2_5_9, 3_0_0, 3_0_3 and 3_5_0.
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sc As New StringBuilder

            ' Only a carriage return (vbCr, with no line feed) separates the two GRANT statements.
            ' SQL Server reads it as whitespace, so both statements run in one batch.
            sc.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sc.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]")

            Return sc.ToString
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sc As New StringBuilder

        ' Parameters are bound by position. @Ritorno is an int OUTPUT, so the CLR method starts
        ' with a ByRef SqlInt32, followed by two SqlGuid and two SqlString values in this order.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DriverClass [nvarchar](4000)," &
                  "   @DescrizioneComponenteHardware [nvarchar](4000)" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' The result is " CREATE PROCEDURE [dbo].[SPHardwareComponenteHardwareAggiuntaManuale]
        ' @Ritorno [int] OUTPUT, ...". T-SQL accepts the parameter list without parentheses.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sc As New StringBuilder

        ' Same text as the 2_5_9 variant, character for character.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DriverClass [nvarchar](4000)," &
                  "   @DescrizioneComponenteHardware [nvarchar](4000)" &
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

        ' From 3_0_3, @StringaErrore nvarchar(4000) OUTPUT is inserted second, so the CLR method
        ' needs a matching ByRef parameter right after @Ritorno.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DriverClass [nvarchar](4000)," &
                  "   @DescrizioneComponenteHardware [nvarchar](4000)" &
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

        ' 3_5_0 inserts @SwTestaDirittiEsecuzione bit third, which moves every later parameter one
        ' position down.
        sc.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDHardware [uniqueidentifier]," &
                  "   @DriverClass [nvarchar](4000)," &
                  "   @DescrizioneComponenteHardware [nvarchar](4000)" &
                  " WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sc.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()
    End Function
End Class
