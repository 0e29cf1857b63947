''' <summary>
''' Builds a list from Schema35, one SchemaOggettoDataBase per code 0 to 1024, and returns entries
''' by code.
''' </summary>
Public Class OggettiDatabase35

	Private SchemaElementi As New Schema35
	Private ElencoOggetti As New ArrayList


	Sub New()

		Dim NumeroElementi As Short

		For NumeroElementi = 0 To 1024
			ElencoOggetti.Add(SchemaElementi.OggettoDataBase(CType(NumeroElementi, CodiceOggetto35)))
		Next

	End Sub

	Default Public ReadOnly Property Oggetto(ByVal Indice As CodiceOggetto35) As SchemaOggettoDataBase
		Get
			' The code's numeric value is the list position, so codes outside 0 to 1024 throw
			' ArgumentOutOfRangeException.
			Return CType(ElencoOggetti.Item(Indice), SchemaOggettoDataBase)
		End Get
	End Property

End Class
