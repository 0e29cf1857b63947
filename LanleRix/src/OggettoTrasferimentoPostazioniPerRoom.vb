''' <summary>
''' Carries one Postazione's move from one Area, Sito, Building, Piano, Room chain to another as
''' public Guid fields plus two dates, all set by the constructor.
''' </summary>
Public Class OggettoTrasferimentoPostazioniPerRoom
    ''' <summary>
    ''' The Da and A groups mirror each other level by level.
    ''' </summary>
    Public SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazione As Guid


    Public DataIngresso, DataUscita As Date

    ''' <summary>
    ''' Postazione is the second argument, not the last as in the field list.
    ''' </summary>
    Public Sub New(ByVal Organizzazione As Guid, ByVal Postazione As Guid, ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal Ingresso As Date)
        SIDOrganizzazione = Organizzazione
        SIDPostazione = Postazione
        SIDAreaDa = AreaDa
        SIDSitoDa = SitoDa
        SIDBuildingDa = BuildingDa
        SIDPianoDa = PianoDa
        SIDRoomDa = RoomDa
        SIDAreaA = AreaA
        SIDSitoA = SitoA
        SIDBuildingA = BuildingA
        SIDPianoA = PianoA
        SIDRoomA = RoomA

        DataIngresso = Ingresso
        ' Date is a value type, so Nothing stores its default (DateTime.MinValue), not a null.
        DataUscita = Nothing
    End Sub
End Class
