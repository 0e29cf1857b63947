Partial Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ButtonEliminaDocumentoDaChiamata As Button
    Friend WithEvents ButtonAggiungiDocumentoAChiamata As Button
End Class
