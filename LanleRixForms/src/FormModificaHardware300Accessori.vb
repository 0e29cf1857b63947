' Shows a modal tree of the accessories linked to one hardware model: the model is the root node
' and each accessory row from ModelliHardwareAccessori becomes its child. ShowDialogConDati is the
' entry point. It sets up connection settings, icons and registry keys, stores the four
' identifying Guids, builds the root node, then calls CaricaAccessori, which reads those Guids and
' adds the children before the dialog opens. Icon codes, node text and the tree's image list all
' come from the Icone helper. The window size is read from the registry at setup and written back
' on closing.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware

Public Class FormModificaHardware300Accessori
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Shared by the root node, every accessory node and the tree's image list;
    ''' StringaHardwareCorrente is read right after each GeneraStringaIconaPerModello call, so the
    ''' two calls must stay paired.
    ''' </summary>
    Private Icone_internal As Icone
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private NodoPadre_internal As TreeNode

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16

    ''' <summary>
    ''' These four Guids identify the model whose accessories are listed; ShowDialogConDati sets
    ''' them before CaricaAccessori passes them as query parameters.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoHardware_internal As Guid
    Private SIDProduttoreHardware_internal As Guid
    Private SIDModelloHardware_internal As Guid


#Region "Inizializza"
    ''' <summary>
    ''' Creates the helpers and restores the window size from the registry; it must run before
    ''' ShowDialog because the Load handler reads Icone_internal.ImageListDinamica.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        LogiXSP_internal = New SP(ConnectionTimeOut)

        Icone_internal = New Icone

        ChiaviRegistro_internal = New ChiaviRegistro()
        Me.Width = ChiaviRegistro_internal.FinestraListaAccessori_Width
        Me.Height = ChiaviRegistro_internal.FinestraListaAccessori_Height
    End Sub

    Public Sub ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal ConnectionTimeOut As Int16, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoHardware As Guid, _
                                 ByVal SIDProduttoreHardware As Guid, _
                                 ByVal SIDModelloHardware As Guid)
        If SwControlloInizializzato_internal = False Then
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        End If

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoHardware_internal = SIDTipoHardware
        SIDProduttoreHardware_internal = SIDProduttoreHardware
        SIDModelloHardware_internal = SIDModelloHardware

        Dim Icona As Integer
        ' The icon index depends only on the hardware type, while the node text is generated from
        ' the full type, manufacturer and model key.
        Icona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
        Icone_internal.GeneraStringaIconaPerModello(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)

        ' The root node must exist before CaricaAccessori, because every accessory is added as its
        ' child.
        NodoPadre_internal = AlberoAccessori.Nodes.Add(Icone_internal.StringaHardwareCorrente)
        NodoPadre_internal.ImageIndex = Icona
        NodoPadre_internal.SelectedImageIndex = Icona
        CaricaAccessori()

        ' Expanded so accessories are visible when the dialog opens; with no accessory rows the
        ' root stays a lone node.
        NodoPadre_internal.Expand()

        ' Blocks until the dialog is closed; Load fires here and attaches the image list to nodes
        ' whose image indexes were already set.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Queries the accessory rows for the stored model key and adds one child node per row under
    ''' NodoPadre_internal. A failure opening the connection or running the reader is shown in a
    ''' critical message box, and the tree then keeps only the root node.
    ''' </summary>
    Private Sub CaricaAccessori()
        Dim SQLConn As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim SQLCmd As SqlClient.SqlCommand
        Dim SQLDRStr As SqlClient.SqlDataReader
        Dim blnErrore As Boolean
        Dim strErrore As String

        Dim SIDTipoHardwareAccessorio As Guid
        Dim SIDProduttoreHardwareAccessorio As Guid
        Dim SIDModelloHardwareAccessorio As Guid

        Dim StrSql As String

        ' Apertura connessione
        Try
            ' An open failure only records the message; the query block is skipped and the message
            ' is shown in the outer Else.
            SQLConn.Open()
        Catch ex As Exception
            blnErrore = True
            strErrore = ex.Message
        End Try

        If blnErrore = False Then
            StrSql = "Select SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio"
            StrSql = StrSql & " from ModelliHardwareAccessori"
            ' The four Guid fields are bound as parameters rather than concatenated into the SQL
            ' text.
            StrSql = StrSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            StrSql = StrSql & "   and SIDTipoHardware = @SIDTipoHardware"
            StrSql = StrSql & "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            StrSql = StrSql & "   and SIDModelloHardware = @SIDModelloHardware"

            ' Apertura command
            SQLCmd = New SqlClient.SqlCommand(StrSql, SQLConn)
            SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SQLCmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware_internal)
            SQLCmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware_internal)
            SQLCmd.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware_internal)

            ' Apertura datareader
            Try
                SQLDRStr = SQLCmd.ExecuteReader
            Catch ex As Exception
                blnErrore = True
                strErrore = ex.Message
            End Try

            If blnErrore = False Then
                With SQLDRStr
                    If .HasRows = True Then
                        Do While .Read = True
                            ' Column order follows the select list: the accessory's type,
                            ' manufacturer and model.
                            SIDTipoHardwareAccessorio = .GetGuid(0)
                            SIDProduttoreHardwareAccessorio = .GetGuid(1)
                            SIDModelloHardwareAccessorio = .GetGuid(2)

                            Dim Icona As Integer
                            Icona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoHardwareAccessorio)
                            Icone_internal.GeneraStringaIconaPerModello(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)

                            ' Each accessory node gets its text and icon from the same Icone calls
                            ' used for the root, fed with the accessory's own type, manufacturer
                            ' and model.
                            With NodoPadre_internal.Nodes.Add(Icone_internal.StringaHardwareCorrente)
                                .ImageIndex = Icona
                                .SelectedImageIndex = Icona
                            End With
                        Loop
                    End If
                End With
                SQLDRStr.Close()
                SQLDRStr = Nothing
            Else
                MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        ' Reached after both the success path and the error branches.
        SQLConn.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Saves the current size so the next InizializzaControllo restores it.
    ''' </summary>
    Private Sub FormModificaHardware300Accessori_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ChiaviRegistro_internal.FinestraListaAccessori_Width = Me.Width
        ChiaviRegistro_internal.FinestraListaAccessori_Height = Me.Height
    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, after InizializzaControllo has created Icone_internal.
    ''' </summary>
    Private Sub FormModificaHardware300Accessori_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        AlberoAccessori.ImageList = Icone_internal.ImageListDinamica
    End Sub

    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Lista_accessori
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub
End Class
