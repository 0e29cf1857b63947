' Emits the CREATE PROCEDURE text for a CLR-backed stored procedure at schema versions 2.5.9,
' 3.0.0 and 3.0.3, along with its grants. The constructor sets the name, the creation version and
' the removal version in inherited fields that the scripts read back. Each ScriptServicePack_X
' prefixes a header to the same version's ScriptCreazioneParametri_X, which ends in an EXTERNAL
' NAME clause binding a CLR method of the same name. The lists differ by the error-text output
' that arrives in 3.0.3.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
''' <summary>
''' Describes SPOrganizzazioneModificaAutomatismoAnnoRiferimento, created in 2.5.0 and removed at
''' 3.5.0, with lists for 2.5.9, 3.0.0 and 3.0.3.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneModificaAutomatismoAnnoRiferimento_ELIMINATA
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPOrganizzazioneModificaAutomatismoAnnoRiferimento"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' With a removal version set, no override here builds a 3.5.0 definition.
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The vbCr ends the first grant so that the execute grant appended on the next line is
            ' a separate statement.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        ' Before 3.0.3 there is no @StringaErrore; @Ritorno is the only output parameter.
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        ' A bit parameter holds 0, 1 or NULL; SQL Server converts any non-zero value passed here,
        ' for example 5, to 1.
        StringaSql = StringaSql & "   @ModificaAnnoRiferimentoAutomaticamente [bit]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        ' The method that EXTERNAL NAME names has to match this list by position and type, so the
        ' order above is binding.
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim StringaServicePack As String = ""
        ' Traced for this class: " CREATE PROCEDURE
        ' [dbo].[SPOrganizzazioneModificaAutomatismoAnnoRiferimento]   @Ritorno [int] OUTPUT,
        ' @SIDOrganizzazione [uniqueidentifier],   @ModificaAnnoRiferimentoAutomaticamente [bit]
        ' WITH EXECUTE AS OWNER AS EXTERNAL NAME ...".
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return StringaServicePack
    End Function
    ''' <summary>
    ''' This is identical to the 2.5.9 list, with three parameters and a single output.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        StringaSql = StringaSql & "   @ModificaAnnoRiferimentoAutomaticamente [bit]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim StringaServicePack As String = ""
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return StringaServicePack
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        ' From 3.0.3 the error text is the second output, capped at 4000 characters. The two
        ' inputs move to third and fourth place.
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        StringaSql = StringaSql & "   @ModificaAnnoRiferimentoAutomaticamente [bit]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    ''' <summary>
    ''' Each version's CREATE concatenates that version's own list, so editing one list leaves the
    ''' others untouched.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim StringaServicePack As String = ""
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
        Return StringaServicePack
    End Function

End Class
