' Produces the T-SQL that creates the CLR scalar function FNTicketObject and grants access to it.
' The constructor sets the kind, the name and creation version 3.5.0. ScriptServicePack_3_5_0 puts
' a CREATE header in front of the clause from ScriptCreazioneParametri_3_5_0. ScriptGrant's
' statements name the same object, so they fail until it exists.
Imports System
Imports System.Text

Public Class Function_FNTicketObject
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTicketObject"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' The two GRANTs are separated by a lone carriage return (vbCr), and the second has no
            ' trailing separator, so text appended after it needs its own.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The result is a uniqueidentifier, and EXTERNAL NAME reuses NomeOggetto, so the SQL name
        ' and the CLR method name stay the same.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoChiamata [uniqueidentifier]," & _
                "    @AnnoRiferimento [smallint]," & _
                "    @NumeroChiamata [int])" & _
                " RETURNS [uniqueidentifier] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' The clause opens with spaces, giving " CREATE FUNCTION [dbo].[FNTicketObject]
        ' (@SIDOrganizzazione ...".
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
