Imports System.Drawing.Drawing2D


''' <summary>
''' Wraps a ComboBox drawn by this class. Each entry shows its image at the left edge and its text
''' 20 px to the right.
''' </summary>
Public Class ImageComboBox

#Region "Evento Selected Value Changed"

    ''' <summary>
    ''' Handlers of this control's events receive the inner ComboBox as sender, not this control.
    ''' </summary>
    Public Event SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Evento Selected Index Changed"

    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Evento Click"

    Public Event Click(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Gestione Oggetto precedente"

    'Questa variabile contiene l'oggetto precedentemente selezionato
    Private OggettoPrecedente_internal As Object = Nothing
    'Questa variabile contiene l'indice precedentemente selezionato
    Private IndicePrecedente_internal As Integer = -1

#End Region

#Region "Selected Item, Selected Index"

    Public ReadOnly Property SelectedItem() As ImageControlItem
        Get
            Return CType(Me.OggettoComboBox.SelectedItem, ImageControlItem)
        End Get
    End Property

    Public Property SelectedIndex() As Integer
        Get
            Return Me.OggettoComboBox.SelectedIndex
        End Get
        Set(ByVal Valore As Integer)
            ' Indexes past the last item are ignored without error. Smaller values go straight to
            ' the inner ComboBox.
            If Valore <= Me.OggettoComboBox.Items.Count - 1 Then
                Me.OggettoComboBox.SelectedIndex = Valore
            End If
        End Set
    End Property

#End Region

#Region "Draw Item"

    ''' <summary>
    ''' Entries are read by the names Text and Image at run time, so every entry needs both. An item
    ''' at X = 4 gets its text from X = 24.
    ''' </summary>
    Private Sub OggettoComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles OggettoComboBox.DrawItem
        Dim posizione As New PointF
        Dim spazzola As Brush
        'Se l'indice del combobox é maggiore o uguale a 0
        If e.Index >= 0 Then
            'disegno lo sfondo
            e.DrawBackground()
            'disegno il rettangolo del Focus
            e.DrawFocusRectangle()
            'verifico se l'oggetto é selezionato
            If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                ' White text is used only for the focused, selected entry, so it stands out on the
                ' highlight.
                If Me.OggettoComboBox.SelectedIndex = e.Index Then
                    spazzola = Brushes.White
                Else
                    spazzola = Brushes.Black
                End If
            Else
                spazzola = Brushes.Black
            End If
            'disegno il testo
            e.Graphics.DrawString(Me.OggettoComboBox.Items(e.Index).text, e.Font, spazzola, New RectangleF(e.Bounds.X + 20, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            'come punto di inserimento indico l'angolo sinistro in alto dell'elemento
            posizione.X = e.Bounds.X
            posizione.Y = e.Bounds.Y
            ' An entry without an image is drawn with text only, because the error from DrawImage
            ' is swallowed.
            Try
                'disegno l'immagine
                e.Graphics.DrawImage(Me.OggettoComboBox.Items(e.Index).image, posizione)
            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region

#Region "Selected Item Changed"

    ''' <summary>
    ''' The event is raised before the fields change, so its handlers still see the earlier
    ''' selection there.
    ''' </summary>
    Private Sub OggettoComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OggettoComboBox.SelectedIndexChanged
        'Informo chi deve sapere che é stato cambiato l'elemento selezionato
        RaiseEvent SelectedIndexChanged(Me.OggettoComboBox, e)
        Try
            'imposto il valore dell'elemento precedente
            Me.OggettoPrecedente_internal = Me.OggettoComboBox.SelectedItem
        Catch ex As Exception
            'Se non é possibile accedere al valore selezionato passo il valore NULL
            Me.OggettoPrecedente_internal = Nothing
        End Try
        'imposto l'indice precedente del valore selezionato
        Me.IndicePrecedente_internal = Me.OggettoComboBox.SelectedIndex
    End Sub

#End Region

#Region "Selected Value Changed"

    Private Sub OggettoComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OggettoComboBox.SelectedValueChanged
        'Informo chi deve sapere che é stato cambiato il valore selezionato
        RaiseEvent SelectedValueChanged(Me.OggettoComboBox, e)
    End Sub

#End Region

    Private Sub OggettoComboBox_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OggettoComboBox.Click
        RaiseEvent Click(Me.OggettoComboBox, e)
    End Sub


    ''' <summary>
    ''' This returns the inner collection itself, so objects added here skip AddItem's type check.
    ''' </summary>
    Public ReadOnly Property Items() As System.Windows.Forms.ComboBox.ObjectCollection
        Get
            Return Me.OggettoComboBox.Items
        End Get
    End Property

    ''' <summary>
    ''' Owner drawing starts only once the control loads. DropDownList stops free text that matches
    ''' no entry.
    ''' </summary>
    Private Sub ImageComboBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.OggettoComboBox.ItemHeight = 16
        Me.OggettoComboBox.Visible = True
        Me.OggettoComboBox.DrawMode = DrawMode.OwnerDrawFixed
        Me.OggettoComboBox.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Public Sub AddItem(ByVal Elemento As ImageControlItem)
        Me.OggettoComboBox.Items.Add(Elemento)
    End Sub

    Public Sub Clear()
        Me.OggettoComboBox.Items.Clear()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
