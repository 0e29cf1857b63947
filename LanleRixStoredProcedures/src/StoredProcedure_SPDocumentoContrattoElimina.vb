' Generates the T-SQL that defines and sets permissions on a CLR stored procedure for deleting a
' contract document, in a 3.0.2 form and a 3.5.0 form. The constructor names the object and sets
' its creation version. Each ScriptServicePack_x wraps the ScriptCreazioneParametri_x text with
' the same suffix in a CREATE PROCEDURE header. ScriptGrant issues a view grant and an execute
' grant on that same name.
Imports System.Data.SqlClient


Public Class StoredProcedure_SPDocumentoContrattoElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoContrattoElimina"
        MyBase.VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' A lone carriage return joins the two statements. View definition goes to the public
            ' users' principal, and the execute grant in the next statement goes only to the
            ' supervisors'.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        ' Apart from the two outputs, only identifiers are passed: there is no name or content,
        ' unlike the create-or-update procedure. @SIDDocumento is last, so it has no comma before
        ' WITH.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDContratto [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Stringa As String = ""


        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_0_2()


        Return Stringa
    End Function


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' The 3.5.0 list adds @SwTestaDirittiEsecuzione after the outputs and @SIDFornitore before
        ' @SIDContratto. The CLR method in the external assembly must take arguments in the same
        ' order and with the same types.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFornitore [uniqueidentifier]," & _
               "   @SIDContratto [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String = ""


        ' NomeOggetto supplies both the procedure name here and the EXTERNAL NAME method inside
        ' the fragment, so changing the name in the constructor changes both.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_5_0()

        Return Stringa
    End Function



End Class
