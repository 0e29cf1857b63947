' Produces the T-SQL that creates the CLR scalar function FNTicketObjectExists, which returns bit,
' and grants access to it. ScriptServicePack_3_5_0 adds the clause from
' ScriptCreazioneParametri_3_5_0 to a CREATE header. ScriptGrant targets the same dbo name, so it
' can run only after the function exists.
Imports System
Imports System.Text

Public Class Function_FNTicketObjectExists
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    ''' <summary>
    ''' Version 3.5.0 matches the _3_5_0 suffix of the script methods overridden below.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTicketObjectExists"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' These are the same four inputs as FNTicketObject: @AnnoRiferimento is smallint (-32768
        ' to 32767) and @NumeroChiamata is int. The bit result is 0, 1 or NULL.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoChiamata [uniqueidentifier]," & _
                "    @AnnoRiferimento [smallint]," & _
                "    @NumeroChiamata [int])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' WITH EXECUTE AS OWNER, inside the appended clause, runs the body under the owner's
        ' security context rather than the caller's.
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
