' A WinForms user control that draws a directed graph of a starting call and the calls that depend
' on it, using MSAGL, and shows it in a GViewer that fills the control. CaricaDatiIniziali must
' run first: it stores the server and database names and creates the ModuliComuni helper that
' every node label needs. Callers then add the starting call and each principal-to-dependent
' relation, and call AggiornaVisualizzazione to have the viewer lay out the accumulated graph.
' Node ids come from each block's CodiceUnivoco, so a call that appears in several relations is
' found and reused by FindNode.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports Microsoft.Msagl.GraphViewerGdi
Imports Microsoft.Msagl.Drawing

Public Class DiagrammaDiFlussoAutomaticoChiamateDipendenti

    ''' <summary>
    ''' Guard that makes initialisation happen once; later calls with other server, database or
    ''' timeout values change nothing.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    Private NomeServer As String = ""
    Private NomeDatabase As String = ""
    ''' <summary>
    ''' Timeout passed to the SP and ModuliComuni constructors.
    ''' </summary>
    Private ConnectionTimeOut As Int16

    Private LogiXSP As SP
    ''' <summary>
    ''' Stays Nothing until CaricaDatiIniziali runs, and both node-adding methods call it to build
    ''' labels.
    ''' </summary>
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Single graph that collects every node and edge for the life of the control; no shown code
    ''' clears it.
    ''' </summary>
    Dim Grafico As New Graph("Graph")
    Dim _Visualizzatore As New GViewer

    ''' <summary>
    ''' Hides the toolbar, binds the graph and docks the viewer to fill the control before adding it
    ''' to Controls.
    ''' </summary>
    Private Sub DiagrammaDiFlussoAutomaticoChiamateDipendenti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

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

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        If Not (SwControlloInizializzato) Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            Me.LogiXSP = New SP(ConnectionTimeOut)
            Me.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

        End If

    End Sub

    ''' <summary>
    ''' Public entry point for initialisation; call it before adding any call or relation.
    ''' </summary>
    Public Sub CaricaDatiIniziali(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
    End Sub

    ''' <summary>
    ''' Adds the root node for the starting call, styled through the INIZIO block type.
    ''' </summary>
    Public Sub AggiungiChiamataIniziale(ByVal ChiamataIniziale As OggettoChiamata350)

        Dim DatiChiamataIniziale As New OggettoBloccoDiagrammaChiamateDipendenti(ChiamataIniziale, TipoBloccoDiagrammaChiamateDipendenti.INIZIO)


        Dim NodoIniziale As New Node(DatiChiamataIniziale.CodiceUnivoco)
        ' Label text is the call-type code from the database, year and number joined by "/", e.g.
        ' code X, year 5, number 12 gives "X/5/12".
        DatiChiamataIniziale.Descrizione = ModuliComuni.LeggiCodiceTipoChiamata(Me.NomeServer, Me.NomeDatabase, ChiamataIniziale.SIDOrganizzazione, ChiamataIniziale.SIDTipoChiamata) & "/" & ChiamataIniziale.AnnoRiferimento.ToString & "/" & ChiamataIniziale.NumeroChiamata.ToString
        NodoIniziale.LabelText = DatiChiamataIniziale.DescrizioneFormattata
        NodoIniziale.Label.FontColor = DatiChiamataIniziale.ColoreTesto
        NodoIniziale.Attr.Shape = DatiChiamataIniziale.TipoBlocco
        NodoIniziale.Attr.FillColor = DatiChiamataIniziale.ColoreSfondo
        NodoIniziale.Attr.Color = DatiChiamataIniziale.ColoreTesto
        Grafico.AddNode(NodoIniziale)


    End Sub

    ''' <summary>
    ''' Adds an edge from the principal call to the dependent call, creating either node only if no
    ''' node with its CodiceUnivoco exists yet. A reused node keeps its existing label and colours
    ''' and is not restyled for its role in this relation.
    ''' </summary>
    Public Sub AggiungiRelazioneFraChiamate(ByVal Relazione As OggettoRelazioneFraChiamate)

        Dim Da As New OggettoBloccoDiagrammaChiamateDipendenti(Relazione.ChiamataPrincipale, TipoBloccoDiagrammaChiamateDipendenti.CHIAMATA_PRINCIPALE)
        Dim A As New OggettoBloccoDiagrammaChiamateDipendenti(Relazione.ChiamataDipendente, TipoBloccoDiagrammaChiamateDipendenti.CHIAMATA_DIPENDENTE)

        Dim DaNode As Node = Grafico.FindNode(Da.CodiceUnivoco)
        If DaNode Is Nothing Then

            DaNode = New Node(Da.CodiceUnivoco)
            ' The database lookup for the label runs only when the node is new.
            Da.Descrizione = ModuliComuni.LeggiCodiceTipoChiamata(Me.NomeServer, Me.NomeDatabase, Relazione.ChiamataPrincipale.SIDOrganizzazione, Relazione.ChiamataPrincipale.SIDTipoChiamata) & "/" & Relazione.ChiamataPrincipale.AnnoRiferimento.ToString & "/" & Relazione.ChiamataPrincipale.NumeroChiamata.ToString
            DaNode.LabelText = Da.DescrizioneFormattata
            DaNode.Label.FontColor = Da.ColoreTesto
            DaNode.Attr.Shape = Da.TipoBlocco
            DaNode.Attr.FillColor = Da.ColoreSfondo
            DaNode.Attr.Color = Da.ColoreTesto
            Grafico.AddNode(DaNode)

        End If

        Dim ANode As Node = Grafico.FindNode(A.CodiceUnivoco)
        If ANode Is Nothing Then

            ANode = New Node(A.CodiceUnivoco)
            A.Descrizione = ModuliComuni.LeggiCodiceTipoChiamata(Me.NomeServer, Me.NomeDatabase, Relazione.ChiamataDipendente.SIDOrganizzazione, Relazione.ChiamataDipendente.SIDTipoChiamata) & "/" & Relazione.ChiamataDipendente.AnnoRiferimento.ToString & "/" & Relazione.ChiamataDipendente.NumeroChiamata.ToString
            ANode.LabelText = A.DescrizioneFormattata
            ANode.Label.FontColor = A.ColoreTesto
            ANode.Attr.Shape = A.TipoBlocco
            ANode.Attr.FillColor = A.ColoreSfondo
            ANode.Attr.Color = A.ColoreTesto
            Grafico.AddNode(ANode)

        End If

        ' Runs on every call, whether or not either node was just created.
        Grafico.AddEdge(DaNode.Id, ANode.Id)

    End Sub

    ''' <summary>
    ''' Call after adding nodes: reassigning Graph makes the GViewer lay out and draw the current
    ''' graph.
    ''' </summary>
    Public Sub AggiornaVisualizzazione()

        _Visualizzatore.Refresh()
        _Visualizzatore.Graph = Me.Grafico

    End Sub

    ''' <summary>
    ''' Setting this only replaces the field; the new viewer is not added to Controls here, but
    ''' later AggiornaVisualizzazione calls bind the graph to it.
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
