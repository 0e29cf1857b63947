' Produces the T-SQL that creates the CLR scalar function FNTicketObjectType and grants it to the
' principal named by FunzioniComuni35.UtentiPublic. The CREATE text is a header plus the clause
' from ScriptCreazioneParametri_3_5_0, so the parameters and the return type are edited in one
' place.
Imports System
Imports System.Text

Public Class Function_FNTicketObjectType
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTicketObjectType"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' VIEW DEFINITION lets the grantee read the function's metadata, and EXECUTE lets it
            ' call the function.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The function returns tinyint, which holds 0 to 255. Each piece after the first begins
        ' with a space; dropping the one before AS would produce OWNERAS and break the statement.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
               "    @SIDTipoChiamata [uniqueidentifier]," & _
               "    @AnnoRiferimento [smallint]," & _
               "    @NumeroChiamata [int])" & _
               " RETURNS [tinyint] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' For example, it yields " CREATE FUNCTION [dbo].[FNTicketObjectType]
        ' (@SIDOrganizzazione [uniqueidentifier], ...".
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
