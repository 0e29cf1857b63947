' Supplies create and grant scripts for the CLR function FNWorkingDay, which returns a bit for a
' given day. The constructor records 2.5.0 as its creation version, and create scripts exist for
' steps 2.5.9, 3.0.0 and 3.5.0. The 2.5.9 and 3.0.0 signatures are identical, taking an
' organisation, @SIDArea, @SIDSito and a datetime. In 3.5.0 the signature becomes @SIDFornitore,
' @SIDContratto and @SIDCopertura between the organisation and the date. Each ScriptServicePack
' method prefixes CREATE FUNCTION to its own version's signature.
Imports System.Text

Public Class Function_FNWorkingDay
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico

#Region "Inizializzazione"
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.FUNZIONE
        NomeOggetto_inherited = "FNWorkingDay"

        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub
#End Region

#Region "Gestione del permessi"
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            ' Both GRANT statements share one string, separated by a carriage return.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Script
        End Get
    End Property
#End Region

#Region "Creazione della Function"

    ''' <summary>
    ''' This is the 2.5.9 signature, with four parameters.
    ''' </summary>
    Public Overloads Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim Righe As New StringBuilder
        Righe.Append(" (@SIDOrganizzazione [uniqueidentifier],")
        Righe.Append("  @SIDArea [uniqueidentifier],")
        Righe.Append("  @SIDSito [uniqueidentifier],")
        ' @DataGiorno is a datetime, so the value passed includes a time part.
        Righe.Append("  @DataGiorno [datetime])")
        ' The result is a bit.
        Righe.Append(" RETURNS [bit] WITH EXECUTE AS OWNER")
        Righe.Append(" AS ")
        Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

        Return Righe.ToString
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' This script uses the 2.5.9 signature, so it creates the four-parameter form.
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function


    ''' <summary>
    ''' This is identical in text to the 2.5.9 signature, so the function keeps the same parameters
    ''' at 3.0.0.
    ''' </summary>
    Public Overloads Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim Righe As New StringBuilder
        Righe.Append(" (@SIDOrganizzazione [uniqueidentifier],")
        Righe.Append("  @SIDArea [uniqueidentifier],")
        Righe.Append("  @SIDSito [uniqueidentifier],")
        Righe.Append("  @DataGiorno [datetime])")
        Righe.Append(" RETURNS [bit] WITH EXECUTE AS OWNER")
        Righe.Append(" AS ")
        Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

        Return Righe.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overloads Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim Righe As New StringBuilder
        Righe.Append("   (@SIDOrganizzazione [uniqueidentifier],")
        Righe.Append("    @SIDFornitore [uniqueidentifier],")
        Righe.Append("    @SIDContratto [uniqueidentifier],")
        Righe.Append("    @SIDCopertura [uniqueidentifier],")
        Righe.Append("    @DataGiorno [datetime])")
        Righe.Append(" RETURNS [bit] WITH EXECUTE AS OWNER")
        Righe.Append(" AS ")
        Righe.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & NomeOggetto & "]")

        Return Righe.ToString
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' This creates the five-parameter form. It is the only ScriptServicePack method here that
        ' calls ScriptCreazioneParametri_3_5_0.
        Return " CREATE FUNCTION [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function


#End Region


End Class
