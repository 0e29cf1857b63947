' Produces the CREATE PROCEDURE and GRANT text for a CLR stored procedure that deletes a supplier
' document, existing from schema 3.5.0 onward. ScriptServicePack_3_5_0 puts the procedure header
' in front of ScriptCreazioneParametri_3_5_0. That fragment closes with WITH EXECUTE AS OWNER and
' the EXTERNAL NAME binding to the method named after NomeOggetto.
Imports System.Data.SqlClient


Public Class StoredProcedure_SPDocumentoFornitoreElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoFornitoreElimina"
        MyBase.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' View definition goes to the public users' principal. After a bare Chr(13), execute
            ' goes only to the supervisors'.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' There are six parameters, and the first two are OUTPUT, so they must match ByRef
        ' arguments of the CLR method. EXECUTE AS OWNER makes the body run under the owner's
        ' security context rather than the caller's.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFornitore [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]" & _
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
