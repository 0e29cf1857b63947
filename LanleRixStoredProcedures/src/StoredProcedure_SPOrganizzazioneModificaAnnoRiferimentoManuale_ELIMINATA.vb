Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
''' <summary>
''' Describes SPOrganizzazioneModificaAnnoRiferimentoManuale, created in 2.5.0 and removed at 3.5.0,
''' with lists for 2.5.9, 3.0.0 and 3.0.3.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneModificaAnnoRiferimentoManuale_ELIMINATA
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPOrganizzazioneModificaAnnoRiferimentoManuale"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)
        ' The removal version is kept with the creation version on the base class. No override
        ' here produces a script for 3.5.0.
        Me.VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The vbCr ends the view-definition grant so that the execute grant appended below
            ' starts a new statement.
            ScriptGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ScriptGrant &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        ' In the 2.5.9 and 3.0.0 lists @Ritorno is the one output; @StringaErrore appears only in
        ' the 3.0.3 list.
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        ' smallint holds -32768 to 32767, so any four-digit year such as 2024 fits.
        StringaSql = StringaSql & "   @NuovoAnnoRiferimento [smallint]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        ' The CLR method reached through EXTERNAL NAME has to match this parameter sequence by
        ' position and type.
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim StringaServicePack As String = ""
        ' For this class the result reads " CREATE PROCEDURE
        ' [dbo].[SPOrganizzazioneModificaAnnoRiferimentoManuale]   @Ritorno [int] OUTPUT,
        ' @SIDOrganizzazione..." followed by the WITH and EXTERNAL NAME clauses.
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return StringaServicePack
    End Function
    ''' <summary>
    ''' This is identical to the 2.5.9 list: one output and two inputs.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim StringaSql As String
        StringaSql = vbNullString
        StringaSql = StringaSql & "   @Ritorno [int] OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        StringaSql = StringaSql & "   @NuovoAnnoRiferimento [smallint]"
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
        StringaSql = StringaSql & "   @StringaErrore [nvarchar](4000) OUTPUT,"
        StringaSql = StringaSql & "   @SIDOrganizzazione [uniqueidentifier],"
        ' This is still a smallint, so callers' year values keep the same range as in the earlier
        ' lists.
        StringaSql = StringaSql & "   @NuovoAnnoRiferimento [smallint]"
        StringaSql = StringaSql & " WITH EXECUTE AS OWNER"
        StringaSql = StringaSql & " AS"
        StringaSql = StringaSql & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return StringaSql


    End Function
    ''' <summary>
    ''' This uses the 3.0.3 list, which is the only one with four parameters.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim StringaServicePack As String = ""
        StringaServicePack &= " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
        Return StringaServicePack
    End Function

End Class
