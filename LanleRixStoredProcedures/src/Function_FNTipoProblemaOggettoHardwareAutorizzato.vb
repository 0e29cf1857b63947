' Produces the T-SQL that creates the CLR scalar function FNTipoProblemaOggettoHardwareAutorizzato
' and grants it. The constructor sets the kind, the name and version 3.5.0.
' ScriptServicePack_3_5_0 puts a CREATE header in front of the clause from
' ScriptCreazioneParametri_3_5_0. ScriptGrant supplies two GRANTs on the same name.
Imports System
Imports System.Text

Public Class Function_FNTipoProblemaOggettoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    ''' <summary>
    ''' The creation version 3.5.0 matches the _3_5_0 suffix of the overrides.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaOggettoHardwareAutorizzato"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' The statements are joined by vbCr (CR only), and the second has no trailing
            ' separator.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' These are the three @SIDTipoProblema inputs plus @SIDHardware, five uniqueidentifiers in
        ' all, returning bit. Because arguments are positional, the order must match the CLR
        ' method's parameter order.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoProblema1 [uniqueidentifier]," & _
                "    @SIDTipoProblema2 [uniqueidentifier]," & _
                "    @SIDTipoProblema3 [uniqueidentifier]," & _
                "    @SIDHardware [uniqueidentifier])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' CREATE FUNCTION must be alone in its batch, so keep it apart from the GRANT text.
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
