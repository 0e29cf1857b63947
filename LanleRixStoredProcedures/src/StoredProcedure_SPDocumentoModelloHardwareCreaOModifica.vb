' Describes a CLR stored procedure that creates or updates a document attached to a hardware
' model. It keeps one parameter list for each schema revision: 2.5.9, 3.0.0, 3.0.2 and 3.5.0. Each
' ScriptServicePack_x joins a CREATE PROCEDURE header to the ScriptCreazioneParametri_x with the
' same suffix, and that fragment closes with the EXTERNAL NAME binding. Pairing a header with a
' fragment of another suffix would create a signature for a different revision. ScriptGrant
' supplies the permission statements for the same object name.
Imports System.Data.SqlClient

Public Class StoredProcedure_SPDocumentoModelloHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoModelloHardwareCreaOModifica"
        ' The creation version is 2.5.0; the script overrides below start at 2.5.9.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' Two statements separated by a lone carriage return: view definition for the public
            ' users' principal, and execute for the supervisors' principal only.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' The hardware model is identified by type, producer and model, followed by the document.
        ' In this revision only @Ritorno is OUTPUT.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)," & _
               "   @IsLink [bit]," & _
               "   @ImageDocumento [varbinary](max)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim Stringa As String = ""


        ' This yields " CREATE PROCEDURE [dbo].[SPDocumentoModelloHardwareCreaOModifica]
        ' @Ritorno [int] OUTPUT,...", followed at the end by " WITH EXECUTE AS OWNER AS EXTERNAL
        ' NAME ...".
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_2_5_9()


        Return Stringa
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' The text is identical to the 2.5.9 fragment, so the 3.0.0 script creates the same
        ' signature again.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)," & _
               "   @IsLink [bit]," & _
               "   @ImageDocumento [varbinary](max)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim Stringa As String = ""


        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_0_0()

        Return Stringa
    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        ' 3.0.2 inserts @StringaErrore as a second OUTPUT right after @Ritorno, moving every later
        ' parameter one position along. The CLR method needs a matching ByRef string argument in
        ' that place.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)," & _
               "   @IsLink [bit]," & _
               "   @ImageDocumento [varbinary](max)" & _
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

        ' 3.5.0 adds the @SwTestaDirittiEsecuzione bit after the two outputs. That gives eleven
        ' parameters, with @ImageDocumento last and without a comma.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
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


        ' Uses the 3.5.0 fragment; any other suffix would create the procedure with an older
        ' signature.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_5_0()


        Return Stringa
    End Function
End Class
