Namespace StoredProcedures
    ''' <summary>
    ''' Organization and supplier pair that a supplier list row keeps in its Tag.
    ''' </summary>
    Public Class PuntatoreOggettoFornitore
        Public Property SIDOrganizzazione As Guid
        Public Property SIDFornitore As Guid
        Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid)
            Me.SIDOrganizzazione = SIDOrganizzazione
            Me.SIDFornitore = SIDFornitore
        End Sub
    End Class
    ''' <summary>
    ''' Organization and contract pair that a contract list row keeps in its Tag.
    ''' </summary>
    Public Class PuntatoreOggettoContratto
        Public Property SIDOrganizzazione As Guid
        Public Property SIDContratto As Guid
        Public Sub New(ByVal SIDOrganizzazione As Guid, ByVal SIDContratto As Guid)
            Me.SIDOrganizzazione = SIDOrganizzazione
            Me.SIDContratto = SIDContratto
        End Sub
    End Class
End Namespace
