' Shows ImageControlItem entries in an inner list box, OggettoListBox, that it draws itself: each
' row gets the item's image at its top-left corner and its text 20 pixels to the right. Items come
' in through AddItem or the exposed Items collection, and SelectedItem casts the inner selection
' back to ImageControlItem. Load sets 16-pixel rows and owner drawing and makes the inner list
' fill the control, and Resize keeps it filling. The inner list's selection, double-click and
' mouse-down events are raised again by this control, so callers subscribe here.
Imports System.Drawing.Drawing2D

Public Class ImageListBox

#Region "Evento SelectedIndexChanged"

    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Evento DoubleClick"

    Public Event DoubleClick(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Evento MouseDown"

    Public Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

#End Region

#Region "Selected Item, Selected Index"

    Public ReadOnly Property SelectedItem() As ImageControlItem
        Get
            ' Returns Nothing when nothing is selected, while an entry that is not an
            ' ImageControlItem, added through Items, makes the cast throw.
            Return CType(Me.OggettoListBox.SelectedItem, ImageControlItem)
        End Get
    End Property

    Public Property SelectedIndex() As Integer
        Get
            Return Me.OggettoListBox.SelectedIndex
        End Get
        Set(ByVal Valore As Integer)
            ' Only the upper bound is checked: with 3 items, 5 is silently ignored, while 2 or -1
            ' is passed on to the inner list box.
            If Valore <= Me.OggettoListBox.Items.Count - 1 Then
                Me.OggettoListBox.SelectedIndex = Valore
            End If
        End Set
    End Property

#End Region


    Public ReadOnly Property Items() As System.Windows.Forms.ListBox.ObjectCollection
        Get
            Return Me.OggettoListBox.Items
        End Get
    End Property

#Region "Draw Item"

    ''' <summary>
    ''' Text and Image are read late-bound from each entry, so every entry drawn needs those
    ''' members.
    ''' </summary>
    Private Sub OggettoListBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles OggettoListBox.DrawItem
        Dim posizione As New PointF
        Dim spazzola As Brush
        'Se l'indice della listbox é maggiore o uguale a 0
        If e.Index >= 0 Then
            'disegno lo sfondo
            e.DrawBackground()
            'disegno il rettangolo del Focus
            e.DrawFocusRectangle()
            'verifico se l'oggetto é selezionato
            If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                ' White text is used only for the row that has focus and is also the selected one,
                ' and every other case uses black.
                If Me.OggettoListBox.SelectedIndex = e.Index Then
                    spazzola = Brushes.White
                Else
                    spazzola = Brushes.Black
                End If
            Else
                spazzola = Brushes.Black
            End If
            'disegno il testo
            e.Graphics.DrawString(Me.OggettoListBox.Items(e.Index).text, e.Font, spazzola, New RectangleF(e.Bounds.X + 20, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            'come punto di inserimento indico l'angolo sinistro in alto dell'elemento
            posizione.X = e.Bounds.X
            posizione.Y = e.Bounds.Y
            'disegno l'immagine
            e.Graphics.DrawImage(Me.OggettoListBox.Items(e.Index).image, posizione)
        End If
    End Sub

#End Region

#Region "Selected Item Changed"

    Private Sub OggettoListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OggettoListBox.SelectedIndexChanged
        'Informo chi deve sapere che é stato cambiato l'elemento selezionato
        RaiseEvent SelectedIndexChanged(Me.OggettoListBox, e)
    End Sub

#End Region

#Region "DoubleClick"

    Private Sub OggettoListBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles OggettoListBox.DoubleClick
        'Informo chi deve sapere che é stato fatto doppio clic
        RaiseEvent DoubleClick(Me.OggettoListBox, e)
    End Sub

#End Region

#Region "MouseDown"

    ''' <summary>
    ''' Passes the inner list box's own sender and arguments through, so mouse coordinates are
    ''' relative to the inner list.
    ''' </summary>
    Private Sub OggettoListBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles OggettoListBox.MouseDown
        'Informo chi deve sapere che é stato premuto un pulsante del mouse
        RaiseEvent MouseDown(sender, e)
    End Sub

#End Region

    Private Sub ImageListBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.OggettoListBox.ItemHeight = 16
        Me.OggettoListBox.Top = 0
        Me.OggettoListBox.Left = 0
        Me.OggettoListBox.Width = Me.Width
        Me.OggettoListBox.Height = Me.Height
        Me.OggettoListBox.Visible = True
        Me.OggettoListBox.DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    Private Sub ImageListBox_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Load sizes the inner list only once, so this repeats it to keep the list covering the
        ' whole control.
        Me.OggettoListBox.Top = 0
        Me.OggettoListBox.Left = 0
        Me.OggettoListBox.Width = Me.Width
        Me.OggettoListBox.Height = Me.Height
    End Sub

    Public Sub AddItem(ByVal Elemento As ImageControlItem)
        Me.OggettoListBox.Items.Add(Elemento)
    End Sub

    Public Sub Clear()
        Me.OggettoListBox.Items.Clear()
    End Sub
End Class
