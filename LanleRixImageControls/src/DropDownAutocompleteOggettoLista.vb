''' <summary>
''' One entry of the autocomplete list. StringaVisibile is what the combo displays (its
''' DisplayMember), and StringaRicerca is the text the filter searches. ChiaveUnivoca is the combo's
''' ValueMember and the key the selection methods compare, while Oggetto carries an arbitrary
''' payload. The constructor sets all four values, and plain read/write properties expose them. The
''' filter makes new instances by copying all four, so edits to a filtered copy do not reach the
''' master list.
''' </summary>
Public Class DropDownAutocompleteOggettoLista

    Private StringaVisibileInterna As String
    Private StringaRicercaInterna As String
    Private ChiaveUnivocaInterna As String
    Private OggettoInterno As Object

    Public Property StringaVisibile() As String
        Get
            Return StringaVisibileInterna
        End Get
        Set(ByVal value As String)
            StringaVisibileInterna = value
        End Set
    End Property


    Public Property StringaRicerca() As String
        Get
            Return StringaRicercaInterna
        End Get
        Set(ByVal value As String)
            StringaRicercaInterna = value
        End Set
    End Property

    Public Property ChiaveUnivoca() As String
        Get
            Return ChiaveUnivocaInterna
        End Get
        Set(ByVal value As String)
            ChiaveUnivocaInterna = value
        End Set
    End Property

    Public Property Oggetto() As Object
        Get
            Return OggettoInterno
        End Get
        Set(ByVal value As Object)
            OggettoInterno = value
        End Set
    End Property

    Public Sub New(ByVal StringaVisibile As String,
                   ByVal StringaRicerca As String,
                   ByVal ChiaveUnivoca As String,
                   ByVal Oggetto As Object)
        StringaVisibileInterna = StringaVisibile
        StringaRicercaInterna = StringaRicerca
        ChiaveUnivocaInterna = ChiaveUnivoca
        OggettoInterno = Oggetto
    End Sub

End Class
