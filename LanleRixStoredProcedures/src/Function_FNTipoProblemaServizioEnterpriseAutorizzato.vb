' Produces the T-SQL that creates the CLR scalar function
' FNTipoProblemaServizioEnterpriseAutorizzato and grants it. ScriptServicePack_3_5_0 puts a CREATE
' header before the clause from ScriptCreazioneParametri_3_5_0, so the signature is edited in one
' place. ScriptGrant names the same object and works only after it exists.
Imports System
Imports System.Text

Public Class Function_FNTipoProblemaServizioEnterpriseAutorizzato
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    ''' <summary>
    ''' Sets the kind to FUNZIONE, the name, and creation version 3.5.0.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaServizioEnterpriseAutorizzato"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' VIEW DEFINITION exposes the metadata, and EXECUTE permits calls, for the principal
            ' in FunzioniComuni35.UtentiPublic.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' These are the three @SIDTipoProblema inputs plus @SIDServizioEnterprise, five
        ' uniqueidentifiers, returning bit. SQL passes arguments by position, so the order must
        ' follow the CLR method.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoProblema1 [uniqueidentifier]," & _
                "    @SIDTipoProblema2 [uniqueidentifier]," & _
                "    @SIDTipoProblema3 [uniqueidentifier]," & _
                "    @SIDServizioEnterprise [uniqueidentifier])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
