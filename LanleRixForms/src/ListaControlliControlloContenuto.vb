''' <summary>
''' Holds one row of a scrolling list: the constructor stores the index it receives, shows it in
''' LabelProgressivo and exposes it read-only through ProgressivoControllo.
''' ListaControlliControlloScorrevole passes its current child count as this index.
''' </summary>
Public Class ListaControlliControlloContenuto

    Private ProgressivoControllo_internal As Integer

    Public Sub New(ByVal ProgressivoControllo As Integer)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata InitializeComponent().

        ProgressivoControllo_internal = ProgressivoControllo

        LabelProgressivo.Text = CStr(ProgressivoControllo)

    End Sub

    Public ReadOnly Property ProgressivoControllo() As Integer
        Get

            Return ProgressivoControllo_internal

        End Get
    End Property

    Private Sub OggettoControllo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

    End Sub

    Public Sub GlobalizzaControlli()

    End Sub

End Class
