' Describes a SQL Server view that is created at schema version 3.0.1 and dropped at 3.5.0. It
' also supplies the view's grant script and its creation script. ScriptServicePack_3_0_1 puts a
' CREATE VIEW header in front of the body from ScriptCreazioneParametri_3_0_1. For the calling
' login, the view returns the Postazioni rows linked through PostazioniAssistenti to an assistant
' workstation whose associated user SID is that login's SID.
Imports System.Data.SqlClient


#Region "DatabaseVersione 3.5.57"

Partial Public Class View_VWElencoPostazioniAssistiteDaMe_ELIMINATA
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The name, type and version range are stored in the base class's fields, and VersioneSchema
    ''' is passed on to the base constructor.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.VIEW
        NomeOggetto_inherited = "VWElencoPostazioniAssistiteDaMe"
        VersioneDiCreazione_inherited = New Version(3, 0, 1)
        VersioneDiEliminazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Testo As String = ""
            ' vbCr splits the two grants. Only OperatoriLanleRix gets select; UtentiPublic can
            ' only read the definition.
            Testo = Testo & "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Testo = Testo & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.OperatoriLanleRix & "]"
            Return Testo
        End Get
    End Property

    ''' <summary>
    ''' The body starts with " AS" and has no view name, so it is only valid after a CREATE VIEW
    ''' header. Each fragment begins with a space so that tokens stay apart when the strings are
    ''' joined.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Dim Testo As String = ""

        Testo = Testo & " AS"
        Testo = Testo & " select Postazioni.SIDOrganizzazione as SIDOrganizzazione,"
        Testo = Testo & "   Postazioni.SIDArea as SIDArea,"
        Testo = Testo & "   Postazioni.SIDSito as SIDSito,"
        Testo = Testo & "   Postazioni.SIDBuilding as SIDBuilding,"
        Testo = Testo & "   Postazioni.SIDPiano as SIDPiano,"
        Testo = Testo & "   Postazioni.SIDRoom as SIDRoom,"
        Testo = Testo & "   Postazioni.SIDPostazione as SIDPostazione,"
        Testo = Testo & "   Postazioni.Contenitore,"
        Testo = Testo & "   Postazioni.DescrizionePostazione as DescrizionePostazione, "
        Testo = Testo & "   Postazioni.SIDUtenteDominioAssociato as SIDUtenteManager,"
        ' This correlated subquery looks up the assistant workstation's user. It yields NULL when
        ' no row matches, and SQL Server raises an error if more than one row matches.
        Testo = Testo & "   (select Postazioni.SIDUtenteDominioAssociato"
        Testo = Testo & "     from Postazioni"
        Testo = Testo & "     where Postazioni.SIDPostazione = PostazioniAssistenti.SIDPostazioneAssistente) as SIDUtenteAssistente,"
        Testo = Testo & "   Postazioni.Telefono as Telefono,"
        Testo = Testo & "   Postazioni.Telefono2 as Telefono2,"
        Testo = Testo & "   Postazioni.TelefonoMobile as TelefonoMobile,"
        Testo = Testo & "   Postazioni.TelefonoFax as TelefonoFax,"
        Testo = Testo & "   Postazioni.TelefonoAbitazione as TelefonoAbitazione,"
        Testo = Testo & "   Postazioni.TelefonoAbitazione2 as TelefonoAbitazione2,"
        Testo = Testo & "   Postazioni.EMail as EMail,"
        Testo = Testo & "   Postazioni.NotePostazione as NotePostazione,"
        Testo = Testo & "   Postazioni.SIDOperatoreModifica as SIDOperatoreModifica,"
        Testo = Testo & "   Postazioni.DataModifica as DataModifica"
        Testo = Testo & "   from Postazioni"
        ' Because this is an inner join, workstations with no assistant row are left out. A
        ' workstation with several assistant rows appears once for each of them.
        Testo = Testo & "   inner join PostazioniAssistenti "
        Testo = Testo & "   on Postazioni.SIDOrganizzazione = PostazioniAssistenti.SIDOrganizzazione"
        Testo = Testo & "   and Postazioni.SIDPostazione = PostazioniAssistenti.SIDPostazione"
        ' A NULL lookup never equals SUSER_SID(), so rows with no matching assistant are filtered
        ' out.
        Testo = Testo & "   where (select Postazioni.SIDUtenteDominioAssociato"
        Testo = Testo & "            from Postazioni"
        Testo = Testo & "            where Postazioni.SIDPostazione = PostazioniAssistenti.SIDPostazioneAssistente) = SUSER_SID()"

        Return Testo
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        Dim Testo As String = ""

        Testo = Testo & " CREATE VIEW [dbo].[" & NomeOggetto & "]"
        Testo = Testo & ScriptCreazioneParametri_3_0_1()

        Return Testo
    End Function

End Class

#End Region
