' Produces the T-SQL that creates the CLR scalar function
' FNTipoProblemaAutorizzazionePerPostazioni and grants it. The constructor sets the kind, the name
' and version 3.5.0. ScriptServicePack_3_5_0 joins the CREATE header to the clause from
' ScriptCreazioneParametri_3_5_0. ScriptGrant gives VIEW DEFINITION and EXECUTE on the same dbo
' object.
Imports System
Imports System.Text

Public Class Function_FNTipoProblemaAutorizzazionePerPostazioni
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    ''' <summary>
    ''' The 3.5.0 creation version lines up with the _3_5_0 methods overridden here.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerPostazioni"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' The grantee name comes from FunzioniComuni35.UtentiPublic and is bracket-quoted.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' There are four uniqueidentifier inputs and a bit result. EXTERNAL NAME ends with the
        ' same NomeOggetto as the header, so renaming changes the SQL name and the CLR target
        ' together.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoProblema1 [uniqueidentifier]," & _
                "    @SIDTipoProblema2 [uniqueidentifier]," & _
                "    @SIDTipoProblema3 [uniqueidentifier])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' For example, it yields " CREATE FUNCTION
        ' [dbo].[FNTipoProblemaAutorizzazionePerPostazioni]   (@SIDOrganizzazione ...".
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
