' Builds the T-SQL that defines a contract-document create-or-update stored procedure and sets its
' permissions. The procedure is a CLR procedure, so its body lives in an external assembly. The
' constructor stores the object's name, kind and creation version on the base. Each
' ScriptServicePack_x method puts a CREATE PROCEDURE header in front of the
' ScriptCreazioneParametri_x text with the same suffix, and that text holds both the parameter
' list and the EXTERNAL NAME binding. ScriptGrant returns the two permission statements for the
' same name.
Imports System.Data.SqlClient

Public Class StoredProcedure_SPDocumentoContrattoCreaOModifica
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoContrattoCreaOModifica"
        ' 3.0.2 matches the oldest ScriptServicePack override in this class.
        MyBase.VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' Chr(13) is a bare carriage return with no line feed; SQL Server reads it as
            ' whitespace between the two statements.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            ' Only the supervisors' principal may run the procedure; the public users' principal
            ' above can read its definition but cannot execute it.
            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        ' SQL Server binds these parameters by position to the CLR method's arguments, so both
        ' OUTPUT entries must line up with ByRef arguments of the same types. The last entry has
        ' no comma because the WITH clause follows it directly.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDContratto [uniqueidentifier]," & _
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


        ' The result reads, for example, " CREATE PROCEDURE
        ' [dbo].[SPDocumentoContrattoCreaOModifica]   @Ritorno [int] OUTPUT,...". The three
        ' leading spaces of the fragment keep the closing bracket apart from the first parameter.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_0_2()

        Return Stringa
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' Compared with 3.0.2, @SwTestaDirittiEsecuzione comes right after the two outputs and
        ' @SIDFornitore comes before @SIDContratto. Callers and the CLR method must follow this
        ' new order.
        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFornitore [uniqueidentifier]," & _
               "   @SIDContratto [uniqueidentifier]," & _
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


        ' The header is the same as in the 3.0.2 script; only the parameter fragment differs.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_5_0()

        Return Stringa
    End Function

End Class
