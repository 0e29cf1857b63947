''' <summary>
''' The schema 3.0 objects built once, in code order, so that each list index equals the
''' CodiceOggetto30 code Oggetto is called with (0 to 357), as OggettiDatabase35 does for 3.5.
''' </summary>
Public Class OggettiDatabase30

    Private SchemaElementi As New Schema30
    Private ElencoOggetti As New ArrayList

    Sub New()
        For NumeroElementi As Short = 0 To CodiceOggetto30.ZZ_UltimoElemento
            ElencoOggetti.Add(SchemaElementi.OggettoDataBase(CType(NumeroElementi, CodiceOggetto30)))
        Next
    End Sub

    Default Public ReadOnly Property Oggetto(ByVal Indice As CodiceOggetto30) As SchemaOggettoDataBase
        Get
            Return CType(ElencoOggetti.Item(Indice), SchemaOggettoDataBase)
        End Get
    End Property

End Class
