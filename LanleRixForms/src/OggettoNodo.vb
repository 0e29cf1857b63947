' Holds the Guid identifiers that place one node in a structure tree, together with the node's
' type. The twelve SID properties are read-only and are set only in the constructor.
' TipoOggettoNodo is a public field, so it can be reassigned afterwards.
Imports LanleRix.StoredProcedures

Public Class OggettoNodo
    Public TipoOggettoNodo As TipoNodoAlberoStruttura
    Public ReadOnly Property SIDOrganizzazione As System.Guid
    Public ReadOnly Property SIDFornitore As System.Guid
    Public ReadOnly Property SIDContratto As System.Guid
    Public ReadOnly Property SIDGruppoDiServizi As System.Guid
    Public ReadOnly Property SIDServizioEnterprise As System.Guid
    Public ReadOnly Property SIDarea As System.Guid
    Public ReadOnly Property SIDSito As System.Guid
    Public ReadOnly Property SIDBuilding As System.Guid
    Public ReadOnly Property SIDPiano As System.Guid
    Public ReadOnly Property SIDRoom As System.Guid
    Public ReadOnly Property SIDPostazione As System.Guid
    Public ReadOnly Property SIDHardware As System.Guid


    ''' <summary>
    ''' The parameter order differs from the declaration order: GruppoDiServizi and
    ''' ServizioEnterprise come before Fornitore and Contratto, so callers must pass values
    ''' positionally in this order. The parameters share the property names, which is why the
    ''' assignments go through Me.
    ''' </summary>
    Public Sub New(ByVal SIDOrganizzazione As System.Guid, ByVal SIDGruppoDiServizi As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByVal SIDFornitore As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid, ByVal SIDHardware As System.Guid, ByVal Tipo As TipoNodoAlberoStruttura)

        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDGruppoDiServizi = SIDGruppoDiServizi
        Me.SIDServizioEnterprise = SIDServizioEnterprise
        Me.SIDFornitore = SIDFornitore
        Me.SIDContratto = SIDContratto
        ' Visual Basic ignores case, so SIDArea names the parameter and Me.SIDarea names the
        ' property.
        Me.SIDarea = SIDArea
        Me.SIDSito = SIDSito
        Me.SIDBuilding = SIDBuilding
        Me.SIDPiano = SIDPiano
        Me.SIDRoom = SIDRoom
        Me.SIDPostazione = SIDPostazione
        Me.SIDHardware = SIDHardware
        Me.TipoOggettoNodo = Tipo

    End Sub


End Class
