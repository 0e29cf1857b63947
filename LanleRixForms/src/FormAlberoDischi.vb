Imports System.Data.SqlClient

''' <summary>
''' Tree of the physical disks of a hardware item (HardwareDischiFisici), opened by the
''' "Dischi fisici" button of the technical-data page (ControlloOggettoHardwareEreditatoDatiTecnici350):
''' one node per disk (DeviceID - caption) with its details as child nodes. A read error gives a
''' single error row.
''' </summary>
Public Class FormAlberoDischiFisici
    Inherits FormAlberoDischi

    Public Sub New()
        MyBase.New("Select DeviceID, Caption, InterfaceType, MediaType, Manufacturer, Model, SerialNumber, FirmwareRevision, Size from HardwareDischiFisici",
                   TipoNodoAlberoDischiFisici.ROOT, TipoNodoAlberoDischiFisici.DISCO_FISICO)
    End Sub

    Protected Overrides ReadOnly Property Titolo As String
        Get
            Return My.Resources.Dischi_fisici
        End Get
    End Property
End Class

''' <summary>
''' Tree of the logical disks of a hardware item (HardwareDischiLogici), opened by the
''' "Dischi logici" button of the same page: one node per volume (DeviceID - description).
''' </summary>
Public Class FormAlberoDischiLogici
    Inherits FormAlberoDischi

    Public Sub New()
        MyBase.New("Select DeviceID, Description, FileSystem, VolumeName, VolumeSerialNumber, ProviderName, Size, FreeSpace from HardwareDischiLogici",
                   TipoNodoAlberoDischiLogici.ROOT, TipoNodoAlberoDischiLogici.DISCO_LOGICO)
    End Sub

    Protected Overrides ReadOnly Property Titolo As String
        Get
            Return My.Resources.Dischi_logici
        End Get
    End Property
End Class

''' <summary>
''' The dialog both disk trees share: reads the rows of the hardware item ordered by DeviceID,
''' the first two columns naming the node and the others shown as "column: value" below it.
''' </summary>
Public MustInherit Class FormAlberoDischi
    Inherits System.Windows.Forms.Form

    Friend WithEvents AlberoDischi As New TreeView
    Friend WithEvents ButtonChiudi As New Button

    Private ReadOnly Query_internal As String
    Private ReadOnly TipoRadice_internal As Integer
    Private ReadOnly TipoDisco_internal As Integer

    Protected MustOverride ReadOnly Property Titolo As String

    Protected Sub New(ByVal Query As String, ByVal TipoRadice As Integer, ByVal TipoDisco As Integer)
        Query_internal = Query
        TipoRadice_internal = TipoRadice
        TipoDisco_internal = TipoDisco
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(480, 380)
        AlberoDischi.SetBounds(12, 12, 456, 320)
        AlberoDischi.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ButtonChiudi.SetBounds(393, 342, 75, 26)
        ButtonChiudi.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.Controls.AddRange(New Control() {AlberoDischi, ButtonChiudi})
        Me.CancelButton = ButtonChiudi
    End Sub

    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)
        AlberoDischi.Nodes.Clear()
        Dim Radice As TreeNode = AlberoDischi.Nodes.Add(Titolo)
        Radice.Tag = TipoRadice_internal
        Try
            Using Connessione As New SqlConnection(New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New SqlCommand(Query_internal & " where SIDOrganizzazione = @SIDOrganizzazione and SIDHardware = @SIDHardware order by DeviceID", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
                    Using Lettore As SqlDataReader = Comando.ExecuteReader()
                        Do While Lettore.Read()
                            Dim Disco As TreeNode = Radice.Nodes.Add(Convert.ToString(Lettore.GetValue(0)).Trim & " - " & Convert.ToString(Lettore.GetValue(1)).Trim)
                            Disco.Tag = TipoDisco_internal
                            For Colonna As Integer = 2 To Lettore.FieldCount - 1
                                Disco.Nodes.Add(Lettore.GetName(Colonna) & ": " & Convert.ToString(Lettore.GetValue(Colonna)).Trim)
                            Next
                        Loop
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Radice.Nodes.Add(ex.Message)
        End Try
        Radice.Expand()
        Me.ShowDialog()
    End Sub

    Private Sub FormAlberoDischi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Titolo
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

End Class
