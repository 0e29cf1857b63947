' A user control that wraps the ComboBox ComboBoxAutocomplete and filters a master list by
' substring as the user types. DataSource stores the full list. Each text change rebuilds the
' combo's data source through PopolaComboBox and CopiaListaStringheFiltrata, opens the dropdown,
' then restores the typed text and caret. Three shared Boolean flags stop re-filtering during
' programmatic rebinding or selection, during Up/Down navigation, and when the TextChanged handler
' re-enters itself by resetting Text.
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class DropDownAutocompleteIfContains

    ''' <summary>
    ''' The full, unfiltered list. After typing, the combo only holds filtered copies built from it.
    ''' </summary>
    Private ListaOggettiInterna As System.Collections.Generic.List(Of DropDownAutocompleteOggettoLista)

    ''' <summary>
    ''' When True, TextChanged skips filtering. It is set around programmatic data-source and
    ''' selection changes, and by the Up/Down keys.
    ''' </summary>
    Private SwNonAggiornareLista_internal As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard, needed because TextChanged assigns Text itself and so raises TextChanged
    ''' again.
    ''' </summary>
    Private SwTextChangeInCorso_internal As Boolean = False
    ''' <summary>
    ''' Set by SelectedIndexChanged so that the next TextChanged is swallowed once and then cleared.
    ''' </summary>
    Private SwSelectedIndexChangeInCorso_internal As Boolean = False

    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised with the filtered count only when the combo has items after filtering. Because a
    ''' placeholder is added when nothing matches, the count is at least 1.
    ''' </summary>
    Public Event NumeroItemFiltrati(ByVal NumeroItems As Int64)
    Public Event SelezioneVuota()

    Public Property DataSource() As System.Collections.Generic.List(Of DropDownAutocompleteOggettoLista)
        Get
            Return ListaOggettiInterna
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of DropDownAutocompleteOggettoLista))
            ListaOggettiInterna = value
            ' With the flag raised, any TextChanged caused by binding does not replace the full
            ' list with a filtered copy.
            SwNonAggiornareLista_internal = True
            ComboBoxAutocomplete.DataSource = ListaOggettiInterna
            ComboBoxAutocomplete.DisplayMember = "StringaVisibile"
            ComboBoxAutocomplete.ValueMember = "ChiaveUnivoca"
            SwNonAggiornareLista_internal = False
        End Set
    End Property

    Public ReadOnly Property SelectedItem() As Object
        Get
            Return ComboBoxAutocomplete.SelectedItem
        End Get
    End Property

    Public Property SelectionStart() As Integer
        Get
            Return ComboBoxAutocomplete.SelectionStart
        End Get
        Set(ByVal value As Integer)
            ComboBoxAutocomplete.SelectionStart = value
        End Set
    End Property

    Public Property SelectionLength() As Integer
        Get
            Return ComboBoxAutocomplete.SelectionLength
        End Get
        Set(ByVal value As Integer)
            ComboBoxAutocomplete.SelectionLength = value
        End Set
    End Property

    Public Property SelectedIndex() As Integer
        Get
            Return ComboBoxAutocomplete.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            ' The assignment is skipped when the combo has no items.
            If ComboBoxAutocomplete.Items.Count > 0 Then
                ComboBoxAutocomplete.SelectedIndex = value
            End If
        End Set
    End Property

    Public ReadOnly Property Items() As System.Windows.Forms.ComboBox.ObjectCollection
        Get
            Return ComboBoxAutocomplete.Items
        End Get
    End Property

    Private Sub ComboBoxAutocomplete_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBoxAutocomplete.KeyDown
        ' Up/Down move through the items, so filtering is suspended and the list stays put while
        ' navigating. Any other key turns filtering back on.
        If e.KeyCode <> Keys.Up And e.KeyCode <> Keys.Down Then
            SwNonAggiornareLista_internal = False
        Else
            SwNonAggiornareLista_internal = True
        End If

        ' Return commits the selected item's visible text, read late-bound from the Object, or
        ' clears the text when nothing is selected.
        If e.KeyCode = Keys.Return Then
            If ComboBoxAutocomplete.SelectedItem IsNot Nothing Then
                ComboBoxAutocomplete.Text = ComboBoxAutocomplete.SelectedItem.StringaVisibile
            Else
                ComboBoxAutocomplete.Text = ""
            End If
        End If
    End Sub

    Public Sub SelectNone()
        ComboBoxAutocomplete.SelectionStart = 0
        ComboBoxAutocomplete.SelectionLength = 0
    End Sub

    Private Sub DropDownAutocompleteIfContains_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Sizes the control to the combo's height so no empty band shows below it.
        Me.Height = ComboBoxAutocomplete.Height
    End Sub

    Private Sub ComboBoxAutocomplete_Leave(sender As Object, e As EventArgs) Handles ComboBoxAutocomplete.Leave
        ' On leaving, the text becomes the first item's visible text. When nothing matched, that
        ' is the placeholder's empty string.
        If ComboBoxAutocomplete.Items.Count > 0 Then
            ComboBoxAutocomplete.Text = ComboBoxAutocomplete.Items(0).StringaVisibile
        End If
    End Sub

    Private Sub ComboBoxAutocomplete_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxAutocomplete.SelectedIndexChanged
        ' Raised before the event so the TextChanged that follows the selection change is
        ' consumed.
        SwSelectedIndexChangeInCorso_internal = True
        RaiseEvent SelectedIndexChanged(sender, e)
    End Sub

    Private Sub ComboBoxAutocomplete_TextChanged(sender As Object, e As EventArgs) Handles ComboBoxAutocomplete.TextChanged
        ' Captured first, because rebinding the data source in PopolaComboBox changes Text to the
        ' first item's display text.
        Dim OldString As String = ComboBoxAutocomplete.Text
        If SwSelectedIndexChangeInCorso_internal = False Then
            If SwTextChangeInCorso_internal = False Then
                SwTextChangeInCorso_internal = True


                If SwNonAggiornareLista_internal = False Then
                    PopolaComboBox(ComboBoxAutocomplete.Text)

                    If ComboBoxAutocomplete.Items.Count > 0 Then
                        ' Example: ItemHeight 15 and 4 items give 4*15+15 = 75, which is one spare
                        ' row. Above MaxDropDownItems the current height is kept.
                        If ComboBoxAutocomplete.Items.Count <= ComboBoxAutocomplete.MaxDropDownItems Then
                            ComboBoxAutocomplete.DropDownHeight = ComboBoxAutocomplete.Items.Count * ComboBoxAutocomplete.ItemHeight + ComboBoxAutocomplete.ItemHeight
                        End If

                        ComboBoxAutocomplete.IntegralHeight = True
                        ComboBoxAutocomplete.DroppedDown = True
    
                        RaiseEvent NumeroItemFiltrati(ComboBoxAutocomplete.Items.Count)
                    End If
                End If

                ' Puts back the typed text with the caret at its end and no selection, so typing
                ' can continue.
                ComboBoxAutocomplete.Text = OldString
                ComboBoxAutocomplete.SelectionLength = 0
                ComboBoxAutocomplete.SelectionStart = Len(ComboBoxAutocomplete.Text)
                SwTextChangeInCorso_internal = False
            End If
            ' Raised for every change not swallowed by the selection flag, including the nested
            ' one caused by resetting Text.
            RaiseEvent TextChanged(sender, e)
        Else
            ' Consumes the single TextChanged that follows a selection change.
            SwSelectedIndexChangeInCorso_internal = False
        End If
    End Sub

    ''' <summary>
    ''' The flag stops the Text changes caused by rebinding from triggering another filter pass.
    ''' </summary>
    Public Sub PopolaComboBox(ByVal StringaRicerca As String)
        SwNonAggiornareLista_internal = True
        ComboBoxAutocomplete.DataSource = CopiaListaStringheFiltrata(ListaOggettiInterna, StringaRicerca)
        ComboBoxAutocomplete.DisplayMember = "StringaVisibile"
        ComboBoxAutocomplete.ValueMember = "ChiaveUnivoca"
        SwNonAggiornareLista_internal = False
    End Sub

    ''' <summary>
    ''' Matches case-insensitively on trimmed StringaRicerca, not the visible text. For example, key
    ''' " ros" becomes "ROS", which is found in "ROSSI". An empty key matches every entry, since
    ''' Contains("") is True. Each match is a new copy of the four values.
    ''' </summary>
    Public Function CopiaListaStringheFiltrata(ByVal ListaSorgente As System.Collections.Generic.List(Of DropDownAutocompleteOggettoLista), ByVal ChiaveRicerca As String) As System.Collections.Generic.List(Of DropDownAutocompleteOggettoLista)
        Dim Index As Integer
        Dim ListaTemp As New System.Collections.Generic.List(Of DropDownAutocompleteOggettoLista)

        For Index = 0 To ListaSorgente.Count - 1
            If Trim(UCase(ListaSorgente(Index).StringaRicerca)).Contains(Trim(UCase(ChiaveRicerca))) Then
                Dim NewItem As New DropDownAutocompleteOggettoLista(ListaSorgente(Index).StringaVisibile, _
                                                                    ListaSorgente(Index).StringaRicerca, _
                                                                    ListaSorgente(Index).ChiaveUnivoca, _
                                                                    ListaSorgente(Index).Oggetto)
                ListaTemp.Add(NewItem)
            End If
        Next

        ' With no matches, a placeholder holding empty strings and Nothing is returned, so the
        ' combo is never left bound to an empty list.
        If ListaTemp.Count = 0 Then
            Dim NewItemTemp As New DropDownAutocompleteOggettoLista("", "", "", Nothing)
            ListaTemp.Add(NewItemTemp)
            RaiseEvent SelezioneVuota()
        End If

        Return ListaTemp

    End Function

    ''' <summary>
    ''' Compares ChiaveUnivoca. The loop does not stop early, so with duplicate keys the last match
    ''' is selected.
    ''' </summary>
    Public Sub SelezionaElementoSeEsistente(ByVal OggettoSelezionato As DropDownAutocompleteOggettoLista)
        Dim Index As Integer
        SwNonAggiornareLista_internal = True
        ' Clearing first means that when no key matches, nothing stays selected.
        ComboBoxAutocomplete.SelectedIndex = -1
        For Index = 0 To ComboBoxAutocomplete.Items.Count - 1
            If CType(ComboBoxAutocomplete.Items(Index), DropDownAutocompleteOggettoLista).ChiaveUnivoca = OggettoSelezionato.ChiaveUnivoca Then
                ComboBoxAutocomplete.SelectedIndex = Index
            End If
        Next
        SwNonAggiornareLista_internal = False
    End Sub

    Public Sub SelezionaElementoSeEsistente(ByVal ChiaveUnivoca As String)
        Dim Index As Integer
        SwNonAggiornareLista_internal = True
        ' Unlike the object overload, this one skips everything on an empty combo.
        If ComboBoxAutocomplete.Items.Count > 0 Then
            ComboBoxAutocomplete.SelectedIndex = -1
            For Index = 0 To ComboBoxAutocomplete.Items.Count - 1
                If CType(ComboBoxAutocomplete.Items(Index), DropDownAutocompleteOggettoLista).ChiaveUnivoca = ChiaveUnivoca Then
                    ComboBoxAutocomplete.SelectedIndex = Index
                End If
            Next
        End If
        SwNonAggiornareLista_internal = False
    End Sub

    Public Sub SelezionaPrimoElementoSeEsistente()
        ' Suspends filtering so the selection does not rebuild the list.
        SwNonAggiornareLista_internal = True
        If ComboBoxAutocomplete.Items.Count > 0 Then
            ComboBoxAutocomplete.SelectedIndex = 0
        End If
        SwNonAggiornareLista_internal = False
    End Sub

End Class
