' Builds the T-SQL definition and permission statements for a CLR stored procedure that creates or
' updates a supplier document. The object first exists at 3.5.0, so only the 3.5.0 parameter list
' and CREATE script are overridden. The script joins a CREATE PROCEDURE header to that list, which
' ends with the EXTERNAL NAME binding.
Imports System.Data.SqlClient

Public Class StoredProcedure_SPDocumentoFornitoreCreaOModifica
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoFornitoreCreaOModifica"
        ' 3.5.0 is the only version for which this class supplies scripts.
        MyBase.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' Only a carriage return separates this grant from the execute grant that follows.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The document is keyed by organisation, supplier and document, with no contract
        ' identifier. The binary content comes last and should stay last, because it is the only
        ' entry without a trailing comma.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFornitore [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)," & _
               "   @IsLink [bit]," & _
               "   @ImageDocumento [varbinary](max)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"


    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String = ""


        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_5_0()


        Return Stringa
    End Function

End Class
