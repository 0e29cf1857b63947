' Custom DataGridView cells and columns that draw a small image at the left of a cell and text to
' its right, one for on-screen display and one for printed layouts. Each column installs its cell
' type as the template and is read-only, so the grid creates these cells and never edits them.
' Setting Testo pads the text with trailing spaces and stores the result as the cell Value. Paint
' lets the base text box cell draw background and borders with an empty formatted value, then
' paints the image and the text itself.
Imports System.Windows.Forms
Imports System.Drawing

Public Class DataGridViewImageAndTextCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' The cell owns this copy of the assigned image, and the setter disposes it when it is
    ''' replaced, so callers must not dispose what the getter returns.
    ''' </summary>
    Private Immagine_internal As Image
    Private Testo_internal As String = ""
    ''' <summary>
    ''' Padded text: this becomes the cell Value and is what Paint draws.
    ''' </summary>
    Private TestoAllungato_internal As String = ""
    Private Font_internal As System.Drawing.Font
    Private Forecolor_internal As Brush = Brushes.Black
    Private Backcolor_internal As Brush = SystemBrushes.Window

    Public Property Immagine() As Image
        Get
            Return Immagine_internal
        End Get
        Set(ByVal value As Image)
            ' The old image is disposed only after the new copy is stored, so the field never
            ' refers to a disposed image and the caller's own image stays independent of the cell.
            Dim Precedente As Image = Immagine_internal
            If value IsNot Nothing Then
                Immagine_internal = CType(value.Clone, Image)
            Else
                Immagine_internal = CType(Nothing, Image)
            End If
            If Precedente IsNot Nothing Then Precedente.Dispose()
        End Set
    End Property

    Public Property Testo() As String
        Get
            Return Testo_internal
        End Get
        Set(ByVal value As String)
            Dim i As Short = 0
            Dim Bianchi As String = "                                                       "

            Testo_internal = value
            If Not value = "" Then
                ' Padding grows with the natural log of the length: 10 characters give Int(2.303 *
                ' 4.2) = 9 spaces and 100 give Int(4.605 * 4.2) = 19, while a single character
                ' gives Log(1) = 0 and no padding.
                i = CShort(Int(Math.Log(Len(value)) * 4.2))
            Else
                i = 1
            End If
            ' Right returns at most the whole padding string, so a larger i yields only as many
            ' spaces as that string holds.
            TestoAllungato_internal = value & Right(Bianchi, i)
            Me.Value = TestoAllungato_internal
        End Set
    End Property

    Public Property Font() As System.Drawing.Font
        Get
            Return Font_internal
        End Get
        Set(ByVal value As System.Drawing.Font)
            Font_internal = value
        End Set
    End Property

    Public Property ColoreTesto() As Brush
        Get
            Return Forecolor_internal
        End Get
        Set(ByVal value As Brush)
            Forecolor_internal = value
        End Set
    End Property

    Public Property ColoreSfondo() As Brush
        Get
            Return Backcolor_internal
        End Get
        Set(ByVal value As Brush)
            Backcolor_internal = value
        End Set
    End Property

    Protected Overrides Sub Paint( _
       ByVal graphics As System.Drawing.Graphics, _
       ByVal clipBounds As System.Drawing.Rectangle, _
       ByVal cellBounds As System.Drawing.Rectangle, _
       ByVal rowIndex As Integer, _
       ByVal elementState As DataGridViewElementStates, _
       ByVal value As Object, _
       ByVal formattedValue As Object, _
       ByVal errorText As String, _
       ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
       ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
       ByVal paintParts As DataGridViewPaintParts)

        Dim RettangoloImmagine As New RectangleF
        Dim RettangoloTesto As New RectangleF
        Dim Posizione As New PointF

        ' The font is resolved on the first paint and then cached, so later font changes on the
        ' column or grid reach a painted cell only through the Font property.
        If Font_internal Is Nothing Then
            ' The cast requires the cell to sit in a DataGridViewImageAndTextColumn and throws for
            ' any other owning column.
            Dim Colonna As DataGridViewImageAndTextColumn = CType(OwningColumn, DataGridViewImageAndTextColumn)
            ' Under Mono the column's InheritedStyle lacks the grid's font; the cell style passed in has it.
            Font_internal = If(Colonna.InheritedStyle.Font, cellStyle.Font)
        End If

        'AGGIORNA FONT CELLA

        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, _
           elementState, value, "", errorText, cellStyle, _
           advancedBorderStyle, paintParts)

        ' The base call above drew background and borders with an empty formatted value, so only
        ' the overlay below puts text in the cell.
        RettangoloImmagine.X = cellBounds.X
        RettangoloImmagine.Y = cellBounds.Y
        RettangoloImmagine.Width = cellBounds.Width - 1
        RettangoloImmagine.Height = cellBounds.Height - 1

        ' The text area starts 18 px in and 4 px down and shares the image area's right edge: for
        ' a 100 px wide cell at X, both end at X + 99.
        RettangoloTesto.X = cellBounds.X + 18
        RettangoloTesto.Y = cellBounds.Y + 4
        RettangoloTesto.Width = cellBounds.Width - 19
        RettangoloTesto.Height = cellBounds.Height - 5

        ' Without an image, neither the full-cell fill nor DrawImage runs, and the base background
        ' stays visible in the left 18 px strip.
        If Immagine_internal IsNot Nothing Then
            If Selected Then
                graphics.FillRectangle( _
                   SystemBrushes.Highlight, RettangoloImmagine)
            Else
                graphics.FillRectangle( _
                  Backcolor_internal, RettangoloImmagine)
            End If

            Posizione.X = cellBounds.X + 1
            Posizione.Y = cellBounds.Y + 2

            ' The image is drawn at its natural size from a 1,2 offset, and any exception from
            ' DrawImage is caught so the text is still painted.
            Try
                graphics.DrawImage(Immagine_internal, Posizione)
            Catch lException As Exception
            End Try
        End If

        ' The text fill comes after the image and covers everything right of the first 18 px;
        ' selected cells get the highlight colour with white text, others the configured brushes.
        If Selected Then
            graphics.FillRectangle(SystemBrushes.Highlight, RettangoloTesto)
            graphics.DrawString(CType(Me.Value, String), Font_internal, _
               System.Drawing.Brushes.White, RettangoloTesto)
        Else
            graphics.FillRectangle(Backcolor_internal, RettangoloTesto)
            graphics.DrawString(CType(Me.Value, String), Font_internal, _
               Forecolor_internal, RettangoloTesto)
        End If

    End Sub

End Class

Public Class DataGridViewImageAndTextCellModuloStampa
    Inherits DataGridViewTextBoxCell

    Private ImmagineInterno As Image
    Private TestoInterno As String = ""
    Private TestoInternoAllungato As String = ""
    Private Posizione As New PointF
    Private Rettangolo As New RectangleF

    Public Property Immagine() As Image
        Get
            Return ImmagineInterno
        End Get
        Set(ByVal value As Image)
            Dim Precedente As Image = ImmagineInterno
            If value IsNot Nothing Then
                ImmagineInterno = CType(value.Clone, Image)
            Else
                ImmagineInterno = Nothing
            End If
            If Precedente IsNot Nothing Then Precedente.Dispose()
        End Set
    End Property

    Public Property Testo() As String
        Get
            Return TestoInterno
        End Get
        Set(ByVal value As String)
            Dim i As Short = 0
            Dim Bianchi As String = "                                                       "

            ' A Nothing value leaves the stored Testo unchanged but sets the padded text and Value
            ' to an empty string.
            If Not value Is Nothing Then
                TestoInterno = value
                If Not value = "" Then
                    i = CShort(Int(Math.Log(Len(value)) * 4.2))
                Else
                    i = 1
                End If
                TestoInternoAllungato = value & Right(Bianchi, i)
            Else
                TestoInternoAllungato = ""
            End If
            Me.Value = TestoInternoAllungato
        End Set
    End Property

    Protected Overrides Sub Paint( _
       ByVal graphics As System.Drawing.Graphics, _
       ByVal clipBounds As System.Drawing.Rectangle, _
       ByVal cellBounds As System.Drawing.Rectangle, _
       ByVal rowIndex As Integer, _
       ByVal elementState As DataGridViewElementStates, _
       ByVal value As Object, _
       ByVal formattedValue As Object, _
       ByVal errorText As String, _
       ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, _
       ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
       ByVal paintParts As DataGridViewPaintParts)

        Dim f As System.Drawing.Font

        ' The font is looked up on every paint rather than cached, and the cast requires a
        ' DataGridViewImageAndTextColumnModuloStampa as owner.
        f = If(CType(Me.OwningColumn, DataGridViewImageAndTextColumnModuloStampa).InheritedStyle.Font, cellStyle.Font)

        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, _
                     elementState, value, "", errorText, cellStyle, _
                     advancedBorderStyle, paintParts)

        Rettangolo.X = cellBounds.X + 16
        Rettangolo.Y = cellBounds.Y + 4
        Rettangolo.Width = cellBounds.Width
        Rettangolo.Height = cellBounds.Height

        ' The text is drawn at a point 16 px in and 4 px down with no width bound, and the image
        ' is drawn afterwards, so it lies on top where the two overlap.
        graphics.DrawString(TestoInternoAllungato, f, _
           System.Drawing.Brushes.Black, Rettangolo.X, Rettangolo.Y)

        Posizione.X = cellBounds.X + 1
        Posizione.Y = cellBounds.Y + 2

        If Not ImmagineInterno Is Nothing Then
            Try
                graphics.DrawImage(ImmagineInterno, Posizione)
            Catch lException As Exception

            End Try
        End If

    End Sub

End Class

Public Class DataGridViewImageAndTextColumn
    Inherits DataGridViewColumn

    Public Sub New()
        ' The template makes the grid create a DataGridViewImageAndTextCell for each row added to
        ' this column.
        CellTemplate = New DataGridViewImageAndTextCell
        Me.ReadOnly = True
    End Sub

End Class

Public Class DataGridViewImageAndTextColumnModuloStampa
    Inherits DataGridViewColumn

    Public Sub New()
        CellTemplate = New DataGridViewImageAndTextCellModuloStampa
        Me.ReadOnly = True
    End Sub

End Class
