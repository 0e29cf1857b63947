''' <summary>
''' Holds one workstation transfer in public fields: the organization, the workstation, the origin
''' (Da) and destination (A) area, site, building, floor and room, and a change timestamp. The
''' constructor copies each argument into its field unchanged.
''' </summary>
Public Class OggettoTrasferimentoPostazione
    Public SIDOrganizzazione As Guid
    Public SIDPostazione As Guid
    Public SIDAreaDa As Guid
    Public SIDSitoDa As Guid
    Public SIDBuildingDa As Guid
    Public SIDPianoDa As Guid
    Public SIDRoomDa As Guid
    Public SIDAreaA As Guid
    Public SIDSitoA As Guid
    Public SIDBuildingA As Guid
    Public SIDPianoA As Guid
    Public SIDRoomA As Guid
    Public DataModifica As DateTime

    ''' <summary>
    ''' The parameter order is not the field order, since Postazione comes second here, so callers
    ''' must follow this signature.
    ''' </summary>
    Public Sub New( Organizzazione As Guid, Postazione As Guid, AreaDa As Guid, SitoDa As Guid, BuildingDa As Guid, PianoDa As Guid, RoomDa As Guid, AreaA As Guid, SitoA As Guid, BuildingA As Guid, PianoA As Guid, RoomA As Guid, Data As DateTime )
        SIDOrganizzazione = Organizzazione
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
        SIDPostazione = Postazione
        DataModifica = Data
    End Sub
End Class
