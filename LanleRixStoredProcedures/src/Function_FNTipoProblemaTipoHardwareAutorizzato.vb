' Produces the T-SQL that creates the CLR scalar function FNTipoProblemaTipoHardwareAutorizzato
' and grants it. The constructor sets the kind, the name and version 3.5.0.
' ScriptServicePack_3_5_0 appends the clause from ScriptCreazioneParametri_3_5_0 to a CREATE
' header. ScriptGrant gives VIEW DEFINITION and EXECUTE on the same name, which must already
' exist.
Imports System
Imports System.Text

Public Class Function_FNTipoProblemaTipoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    ''' <summary>
    ''' The creation version 3.5.0 pairs with the _3_5_0 overrides in this class.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaTipoHardwareAutorizzato"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' The GRANTs are separated by vbCr only, and the second ends without a separator.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' This has seven uniqueidentifier inputs, the most of these functions: the three
        ' @SIDTipoProblema values, then @SIDTipoHardware, @SIDProduttoreHardware and
        ' @SIDModelloHardware. The result is bit. Because arguments are positional, this order
        ' must match the CLR method's parameters.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoProblema1 [uniqueidentifier]," & _
                "    @SIDTipoProblema2 [uniqueidentifier]," & _
                "    @SIDTipoProblema3 [uniqueidentifier]," & _
                "    @SIDTipoHardware [uniqueidentifier]," & _
                "    @SIDProduttoreHardware [uniqueidentifier]," & _
                "    @SIDModelloHardware [uniqueidentifier])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' CREATE FUNCTION must be alone in its batch, so this text runs before, and apart from, the
    ''' GRANT text.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
