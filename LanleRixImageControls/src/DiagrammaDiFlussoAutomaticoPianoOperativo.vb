' A WinForms user control that draws an operational plan as an MSAGL graph in a GViewer that fills
' the control. Operations become nodes keyed by their numeric code as a string. GoTo links either
' join two operations directly or pass through an intermediate solution node. Because every edge
' is found through FindNode on those string keys, operations should be added before the GoTo links
' that refer to them. AggiornaVisualizzazione then has the viewer lay out the accumulated graph.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports LanleRix.ModuliComuni
Imports Microsoft.Msagl.GraphViewerGdi
Imports Microsoft.Msagl.Drawing
Imports LanleRix.StoredProcedures

Public Class DiagrammaDiFlussoAutomaticoPianoOperativo

    ''' <summary>
    ''' Graph that collects operations, solutions and links; no shown code clears it.
    ''' </summary>
    Dim Grafico As New Graph("Graph")
    Dim _Visualizzatore As New GViewer

    Private Sub DiagrammaDiFlussoAutomatico_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _Visualizzatore.ToolBarIsVisible = False
        _Visualizzatore.Graph = Me.Grafico
        _Visualizzatore.VerticalScroll.Visible = True
        _Visualizzatore.HorizontalScroll.Visible = True
        _Visualizzatore.AutoScroll = False
        Me.SuspendLayout()
        _Visualizzatore.Dock = DockStyle.Fill
        Me.ResumeLayout()
        Me.Controls.Add(Me._Visualizzatore)

    End Sub

    ''' <summary>
    ''' The node id is CodiceOperazione.ToString, e.g. 40 gives "40", which is the same key
    ''' AggiungiOperazioneGoTo looks up.
    ''' </summary>
    Public Sub AggiungiOperazione(ByVal CodiceOperazione As Integer, ByVal TipoBlocco As TipoBloccoDiagrammaPianoOperativo, ByVal DescrizioneOperazione As String)

        Dim Operazione As New OggettoBloccoDiagrammaPianoOperativo(CStr(CodiceOperazione), TipoBlocco, DescrizioneOperazione)

        Dim Nodo As New Node(CodiceOperazione.ToString)
        Nodo.LabelText = Operazione.DescrizioneFormattata
        Nodo.Label.FontColor = Operazione.ColoreTesto
        Nodo.Attr.Shape = Operazione.TipoBlocco
        Nodo.Attr.FillColor = Operazione.ColoreSfondo
        Nodo.Attr.Color = Operazione.ColoreTesto
        Grafico.AddNode(Nodo)

    End Sub

    Public Sub AggiungiOperazioneGoTo(ByVal CodiceOperazione As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal DescrizioneSoluzione As String, ByVal CodiceOperazioneGoTo As Integer)

        'LegameSoluzioneGoTo
        Dim CodiceUnivocoSoluzione As String = CodiceOperazione.ToString & "-" & SIDTipoSoluzione1.ToString & "-" & SIDTipoSoluzione2.ToString & "-" & SIDTipoSoluzione3.ToString
        ' The solution id joins the operation code and the three GUIDs with "-", so the same
        ' solution under two operations gives two nodes, while repeated calls with identical
        ' values reuse one node.
        Dim Soluzione As New OggettoBloccoDiagrammaPianoOperativo(CodiceUnivocoSoluzione, TipoBloccoDiagrammaPianoOperativo.SOLUZIONE, DescrizioneSoluzione)

        ' The solution node is used only when all three GUIDs differ from GUID_NULLO; otherwise
        ' the operation links straight to the GoTo target.
        If SIDTipoSoluzione1 <> GUID_NULLO And SIDTipoSoluzione2 <> GUID_NULLO And SIDTipoSoluzione3 <> GUID_NULLO Then

            Dim NodoSoluzione As Node = Grafico.FindNode(CodiceUnivocoSoluzione)
            If NodoSoluzione Is Nothing Then
                NodoSoluzione = New Node(CodiceUnivocoSoluzione)
                NodoSoluzione.LabelText = Soluzione.DescrizioneFormattata
                NodoSoluzione.Label.FontColor = Soluzione.ColoreTesto
                NodoSoluzione.Attr.Shape = Soluzione.TipoBlocco
                NodoSoluzione.Attr.FillColor = Soluzione.ColoreSfondo
                NodoSoluzione.Attr.Color = Soluzione.ColoreTesto
                Grafico.AddNode(NodoSoluzione)
                ' The operation-to-solution edge is added only when the solution node is created,
                ' so repeats do not add it again. This lookup is outside any Try, so the operation
                ' must already exist.
                Grafico.AddEdge(Grafico.FindNode(CodiceOperazione.ToString).Id, NodoSoluzione.Id)
            End If

            ' If the GoTo target has not been added, FindNode returns Nothing, the resulting
            ' exception is swallowed, and the edge is skipped.
            Try
                Grafico.AddEdge(NodoSoluzione.Id, Grafico.FindNode(CodiceOperazioneGoTo.ToString).Id)
            Catch ex As Exception
            End Try

        Else
            ' Same handling as above: a missing operation or target skips the direct edge without
            ' an error.
            Try
                Grafico.AddEdge(Grafico.FindNode(CodiceOperazione.ToString).Id, Grafico.FindNode(CodiceOperazioneGoTo.ToString).Id)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reassigning Graph makes the GViewer lay out and draw what has been added so far.
    ''' </summary>
    Public Sub AggiornaVisualizzazione()

        _Visualizzatore.Refresh()
        _Visualizzatore.Graph = Me.Grafico

    End Sub

    ''' <summary>
    ''' The setter only swaps the field; the new viewer is neither added to Controls nor bound until
    ''' AggiornaVisualizzazione runs.
    ''' </summary>
    Public Property Visualizzatore() As GViewer
        Get
            Return Me._Visualizzatore
        End Get
        Set(ByVal Value As GViewer)
            Me._Visualizzatore = Value
        End Set
    End Property
    Private Sub PanelScudo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub PanelScudoInvisibile1_Load(sender As Object, e As EventArgs) Handles PanelScudoInvisibile1.Load

    End Sub
End Class
