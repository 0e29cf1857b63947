' Generates the definition and permission scripts for a CLR stored procedure that renames a
' document attached to a hardware model, with one parameter list per schema revision from 2.5.9 to
' 3.5.0. The constructor stores the name, kind and creation version on the base. Each
' ScriptServicePack_x builds a CREATE PROCEDURE header and appends the ScriptCreazioneParametri_x
' with the same suffix. That fragment finishes with EXECUTE AS OWNER and the EXTERNAL NAME
' binding, so the header and fragment must come from the same revision.
Imports System.Data.SqlClient


Public Class StoredProcedure_SPDocumentoModelloHardwareModificaNome
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoModelloHardwareModificaNome"
        ' The creation version is 2.5.0; the oldest revision with its own scripts here is 2.5.9.
        MyBase.VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' The view grant for public users and the execute grant for supervisors are joined by
            ' a carriage return alone.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' The list ends with @NomeDocumento after the hardware-model keys and the document
        ' identifier. There is no binary content or link flag, unlike the create-or-update
        ' procedure.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim Stringa As String = ""


        ' This gives " CREATE PROCEDURE [dbo].[SPDocumentoModelloHardwareModificaNome]   @Ritorno
        ' [int] OUTPUT,...", followed by the rest of the fragment.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_2_5_9()

        Return Stringa
    End Function


    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        ' Text identical to the 2.5.9 list, so this revision keeps the same signature.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)" & _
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

        ' @StringaErrore is added as the second OUTPUT, which moves every input parameter one
        ' position along. The CLR method must accept a ByRef string in that position.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)" & _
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

        ' In 3.5.0 the @SwTestaDirittiEsecuzione bit follows the two outputs, giving nine
        ' parameters. @NomeDocumento stays last and so keeps no comma before WITH.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDTipoHardware [uniqueidentifier]," & _
               "   @SIDProduttoreHardware [uniqueidentifier]," & _
               "   @SIDModelloHardware [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim Stringa As String = ""


        ' The procedure name and the EXTERNAL NAME method both come from NomeOggetto, so the SQL
        ' object and the CLR method share one name.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_5_0()

        Return Stringa
    End Function
End Class
