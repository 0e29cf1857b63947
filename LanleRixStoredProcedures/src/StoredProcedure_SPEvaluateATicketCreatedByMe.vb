''' <summary>
''' Supplies the DDL for the SQL Server CLR procedure SPEvaluateATicketCreatedByMe, introduced at
''' schema version 3.5.0. ScriptGrant returns two GRANT statements. ScriptServicePack_3_5_0 prepends
''' CREATE PROCEDURE [dbo].[name] to the parameter and EXTERNAL NAME text of
''' ScriptCreazioneParametri_3_5_0, so any change to the signature happens in that one function.
''' </summary>
Public Class StoredProcedure_SPEvaluateATicketCreatedByMe
    Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPEvaluateATicketCreatedByMe"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim StrScriptGrant As String

            ' vbCr separates the view-definition grant from the execute grant appended next. The
            ' second statement ends without a separator.
            StrScriptGrant = "grant view definition on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            StrScriptGrant = StrScriptGrant & "grant execute on [dbo].[" & MyBase.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return StrScriptGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
            "   @AnnoRiferimento [smallint]," & _
            "   @NumeroChiamata [int]," & _
            "   @Valutazione [tinyint]," & _
            "   @NoteValutazione [nvarchar](max)" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & MyBase.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return _
        " CREATE PROCEDURE [dbo].[" & MyBase.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
