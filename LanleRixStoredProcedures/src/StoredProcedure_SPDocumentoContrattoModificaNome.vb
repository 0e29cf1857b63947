Imports System.Data.SqlClient


''' <summary>
''' Builds the install script and grants for the CLR procedure SPDocumentoContrattoModificaNome,
''' with one parameter list for each schema version that has an override here.
''' </summary>
Public Class StoredProcedure_SPDocumentoContrattoModificaNome
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)

        MyBase.New(VersioneSchema)

        'setto il tipo di oggetto in modo tale da lasciare invariato lo script nelle stringhe in cui supportate il tipo di oggetto supportato
        MyBase.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        MyBase.NomeOggetto_inherited = "SPDocumentoContrattoModificaNome"
        ' The overrides here cover only schema 3.0.2 and 3.5.0, so no script is produced for any
        ' earlier version.
        MyBase.VersioneDiCreazione_inherited = New Version(3, 0, 2)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Stringa As String = ""


            ' Chr(13) ends the first grant so the two statements in the returned text stay on
            ' separate lines. Ordinary users can only view the definition; execute goes to
            ' supervisors.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & Chr(13)


            Stringa = Stringa & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Stringa
        End Get
    End Property

    ''' <summary>
    ''' The order and types must match the CLR method named NomeOggetto in
    ''' LanleRix.Database.StoredProcedures. OUTPUT parameters map to its ByRef arguments. Each fragment
    ''' starts with spaces to keep joined tokens apart. Every parameter but the last ends with a
    ''' comma.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDContratto [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)" & _
        " WITH EXECUTE AS OWNER" & _
        " AS" & _
        " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function


    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim Stringa As String = ""


        ' CREATE fails if a procedure with this name already exists, because this script drops
        ' nothing first.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & _
                  ScriptCreazioneParametri_3_0_2()


        Return Stringa
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Return "   @Ritorno [int] OUTPUT," & _
               "   @StringaErrore [nvarchar](4000) OUTPUT," & _
               "   @SwTestaDirittiEsecuzione [bit]," & _
               "   @SIDOrganizzazione [uniqueidentifier]," & _
               "   @SIDFornitore [uniqueidentifier]," & _
               "   @SIDContratto [uniqueidentifier]," & _
               "   @SIDDocumento [uniqueidentifier]," & _
               "   @NomeDocumento [nvarchar](4000)" & _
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
