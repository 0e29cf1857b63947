''' <summary>
''' Produces the T-SQL for the dbo view VWElencoPostazioniMie in two variants, 3.0.0 and 3.0.1. Both
''' return each Postazioni row whose SIDUtenteDominioAssociato equals the current login's SID, with
''' the description columns taken from the matching Organizzazioni, Aree, Siti, Buildings, Piani and
''' Rooms rows. The constructor stores the object type, the name, a creation version of 3.0.0 and a
''' deletion version of 3.5.0 in inherited fields. Each ScriptServicePack method puts a CREATE VIEW
''' header before the body from its matching ScriptCreazioneParametri method, and ScriptGrant
''' supplies the permission statements.
''' </summary>
Public Class View_VWElencoPostazioniMie_ELIMINATA
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico

    ''' <summary>
    ''' VersioneSchema goes to the base constructor unchanged; the assignments that follow set fixed
    ''' values and do not depend on it.
    ''' </summary>
    Public Sub New(VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.VIEW

        Me.NomeOggetto_inherited = "VWElencoPostazioniMie"

        Me.VersioneDiCreazione_inherited = New System.Version(3, 0, 0)

        ' Together with the creation version above, this gives the view a span from 3.0.0 to
        ' 3.5.0. Of the four classes in this document, only this one sets a deletion version.
        Me.VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)

    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            ' Anyone in UtentiPublic may read the definition, but only OperatoriLanleRix may
            ' select rows. vbCr puts each grant on its own line.
            Return _
                "grant view definition on [dbo].[" & Me.NomeOggetto.ToString & "] to [" & StoredProcedures.FunzioniComuni35.UtentiPublic & "]" & vbCr &
                "grant select on [dbo].[" & Me.NomeOggetto.ToString & "] to [" & StoredProcedures.FunzioniComuni35.OperatoriLanleRix & "]"

        End Get
    End Property


    ''' <summary>
    ''' The body starts at AS so it can be appended straight after a CREATE VIEW header. Every
    ''' fragment begins with a space, so no words fuse when they are joined:
    ''' "[VWElencoPostazioniMie]" &amp; " AS" gives "[VWElencoPostazioniMie] AS select ...". Each
    ''' join repeats the full chain of parent keys down to its own level, so Aree is matched on two
    ''' columns and Rooms on six.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' The joins are inner, so a Postazioni row with no matching parent row at any level is
        ' left out rather than shown with nulls. suser_sid() returns the SID of the login running
        ' the query, so each caller sees only the rows tied to their own login. A row whose
        ' SIDUtenteDominioAssociato is null never matches.
        Return _
            " AS" &
            " select Postazioni.SIDOrganizzazione," &
            "   Postazioni.SIDPostazione," &
            "   Organizzazioni.DescrizioneOrganizzazione," &
            "   Aree.DescrizioneArea," &
            "   Siti.DescrizioneSito," &
            "   Buildings.DescrizioneBuilding," &
            "   Piani.DescrizionePiano," &
            "   Rooms.DescrizioneRoom," &
            "   Postazioni.DescrizionePostazione," &
            "   Postazioni.Telefono," &
            "   Postazioni.EMail" &
            " from Postazioni" &
            " inner join Organizzazioni" &
            "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
            " inner join Aree" &
            "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Aree.SIDArea" &
            " inner join Siti" &
            "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Siti.SIDArea" &
            "   and Postazioni.SIDSito = Siti.SIDSito" &
            " inner join Buildings" &
            "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Buildings.SIDArea" &
            "   and Postazioni.SIDSito = Buildings.SIDSito" &
            "   and Postazioni.SIDBuilding = Buildings.SIDBuilding" &
            " inner join Piani" &
            "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Piani.SIDArea" &
            "   and Postazioni.SIDSito = Piani.SIDSito" &
            "   and Postazioni.SIDBuilding = Piani.SIDBuilding" &
            "   and Postazioni.SIDPiano = Piani.SIDPiano" &
            " inner join Rooms" &
            "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Rooms.SIDArea" &
            "   and Postazioni.SIDSito = Rooms.SIDSito" &
            "   and Postazioni.SIDBuilding = Rooms.SIDBuilding" &
            "   and Postazioni.SIDPiano = Rooms.SIDPiano" &
            "   and Postazioni.SIDRoom = Rooms.SIDRoom" &
            " where Postazioni.SIDUtenteDominioAssociato = suser_sid()"

    End Function

    ''' <summary>
    ''' This calls ScriptCreazioneParametri_3_0_0, so editing that body also changes this output.
    ''' The view name comes from NomeOggetto, which the constructor sets.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return _
            " CREATE VIEW [dbo].[" & Me.NomeOggetto.ToString & "]" & Me.ScriptCreazioneParametri_3_0_0

    End Function

    ''' <summary>
    ''' This version keeps the same joins and the same suser_sid() filter as 3.0.0. It adds
    ''' Contenitore, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione and
    ''' TelefonoAbitazione2, which takes the select list from 11 columns to 17.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        Return _
            " AS" &
            " select Postazioni.SIDOrganizzazione," &
            "   Postazioni.SIDPostazione," &
            "   Organizzazioni.DescrizioneOrganizzazione," &
            "   Aree.DescrizioneArea," &
            "   Siti.DescrizioneSito," &
            "   Buildings.DescrizioneBuilding," &
            "   Piani.DescrizionePiano," &
            "   Rooms.DescrizioneRoom," &
            "   Postazioni.Contenitore," &
            "   Postazioni.DescrizionePostazione," &
            "   Postazioni.Telefono," &
            "   Postazioni.Telefono2," &
            "   Postazioni.TelefonoMobile," &
            "   Postazioni.TelefonoFax," &
            "   Postazioni.TelefonoAbitazione," &
            "   Postazioni.TelefonoAbitazione2," &
            "   Postazioni.EMail" &
            " from Postazioni" &
            " inner join Organizzazioni" &
            "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione" &
            " inner join Aree" &
            "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Aree.SIDArea" &
            " inner join Siti" &
            "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Siti.SIDArea" &
            "   and Postazioni.SIDSito = Siti.SIDSito" &
            " inner join Buildings" &
            "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Buildings.SIDArea" &
            "   and Postazioni.SIDSito = Buildings.SIDSito" &
            "   and Postazioni.SIDBuilding = Buildings.SIDBuilding" &
            " inner join Piani" &
            "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Piani.SIDArea" &
            "   and Postazioni.SIDSito = Piani.SIDSito" &
            "   and Postazioni.SIDBuilding = Piani.SIDBuilding" &
            "   and Postazioni.SIDPiano = Piani.SIDPiano" &
            " inner join Rooms" &
            "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione" &
            "   and Postazioni.SIDArea = Rooms.SIDArea" &
            "   and Postazioni.SIDSito = Rooms.SIDSito" &
            "   and Postazioni.SIDBuilding = Rooms.SIDBuilding" &
            "   and Postazioni.SIDPiano = Rooms.SIDPiano" &
            "   and Postazioni.SIDRoom = Rooms.SIDRoom" &
            " where Postazioni.SIDUtenteDominioAssociato = suser_sid()"

    End Function

    ''' <summary>
    ''' This pairs with ScriptCreazioneParametri_3_0_1 in the same way as the 3.0.0 pair. Both emit
    ''' CREATE VIEW, not ALTER VIEW.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String
        Return _
            " CREATE VIEW [dbo].[" & Me.NomeOggetto.ToString & "]" & Me.ScriptCreazioneParametri_3_0_1

    End Function

End Class
