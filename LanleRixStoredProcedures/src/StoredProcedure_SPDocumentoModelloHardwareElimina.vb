' Generates, for four schema revisions, the T-SQL that defines a CLR stored procedure for deleting
' a hardware model's document, plus its grants. The constructor stores the object's name and
' creation version on the base. Every script reads NomeOggetto both for the procedure name and for
' the method named in EXTERNAL NAME. Each ScriptServicePack_x relies on the
' ScriptCreazioneParametri_x with the same suffix, and those fragments differ only in their
' leading OUTPUT and flag parameters.
Imports System.Data.SqlClient


Public Class StoredProcedure_SPDocumentoModelloHardwareElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoModelloHardwareElimina"
        ' The creation version is 2.5.0, while the oldest script override below is for 2.5.9.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' A bare carriage return separates the view grant for public users from the execute
            ' grant for supervisors.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' Six parameters: apart from the return value, they are only identifiers, with no name or
        ' content. The extra leading space on the @SIDTipoHardware fragment adds only whitespace.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim Stringa As String = ""


        ' For example, this gives " CREATE PROCEDURE [dbo].[SPDocumentoModelloHardwareElimina]
        ' @Ritorno [int] OUTPUT,...", ending with the EXTERNAL NAME binding.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_2_5_9()

        Return Stringa
    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' Same parameters in the same order as 2.5.9.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]" & _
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

        ' @StringaErrore becomes the second parameter, so from 3.0.2 the CLR method's argument
        ' list starts with two ByRef outputs.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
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

        ' There are eight parameters in 3.5.0: the two outputs, the @SwTestaDirittiEsecuzione
        ' flag, the organisation, the three hardware-model keys and the document. @SIDDocumento
        ' stays last, with no comma.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String = ""


        ' Only the fragment differs from the earlier scripts; the header text is the same for
        ' every revision.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_5_0()

        Return Stringa
    End Function
End Class
