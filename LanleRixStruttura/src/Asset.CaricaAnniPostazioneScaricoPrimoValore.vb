' Adds one year folder under a tree node for a discard workstation. The year is the first in which
' hardware now sitting in that workstation was moved there. The parent node's Tag supplies the
' server, database, version and organization. These values open a SQL connection, choose one of
' two queries, and are copied into the child's Tag so the child carries the same context. An
' existing sibling with the same year is reused rather than duplicated. A failed query adds a red
' access-denied node, and a failed connection only shows a message box.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports System.ServiceProcess
Imports System.Linq

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Funzioni Accessorie"

    ''' <summary>
    ''' NodoPadre.Tag is read late-bound, so it must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione, or these reads throw before
    ''' any connection is attempted.
    ''' </summary>
    Private Sub CaricaAnniPostazioneScaricoPrimoValore(ByRef NodoPadre As TreeNode)

        Dim myNodo As New TreeNode
        Dim myNomeServer As String
        Dim myNomeDatabase As String
        Dim myConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim myVersioneDatabase As System.Version
        Dim myAnnoScaricamento As Integer
        Dim IndiceNodo As Integer
        Dim myNodoTemporaneo As TreeNode
        Dim ElementoTrovato As Boolean
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim errConnessione As Boolean
        Dim errEsecuzione As Boolean
        Dim MessaggioErrore As String = ""
        Dim strSQL As String = ""

        myNomeServer = NodoPadre.Tag.NomeServer
        myNomeDatabase = NodoPadre.Tag.NomeDataBase
        myConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        myVersioneDatabase = NodoPadre.Tag.VersioneDataBase

        Dim mySP As New SP(ConnectionTimeOut_internal)

        Dim mySIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione

        'Tento di aprire la connessione
        myConnection = New SqlConnection(mySP.StringaConnessione(myNomeServer, myNomeDatabase))
        ' Connection errors are stored in errConnessione and MessaggioErrore instead of being
        ' thrown, so control reaches the message-box branch at the end and the tree is left
        ' unchanged.
        Try
            myConnection.Open()
        Catch ex As Exception
            errConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not errConnessione Then
            Try

            'Costuisco la Stringa SQL per caricare gli anni di scaricamento dei componenti
            If myVersioneDatabase < New Version(2, 5, 6) Then
                strSQL = "select distinct year(StoricoTrasferimenti.DataModifica)"
                strSQL += " from Hardware"
                strSQL += " inner join StoricoTrasferimenti"
                strSQL += "   on Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware "
                ' The organization and workstation GUIDs are written into the SQL text as quoted
                ' literals, not passed as parameters.
                strSQL += " where Hardware.SIDOrganizzazione = '" & mySIDOrganizzazione.ToString & "'"
                strSQL += "   and Hardware.SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strSQL += "   and StoricoTrasferimenti.SIDPostazioneA = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strSQL += " group by year(StoricoTrasferimenti.DataModifica)"
                ' Rows come back in ascending year order, so the first row read below is the
                ' earliest year.
                strSQL += " order by year(StoricoTrasferimenti.DataModifica)"
            Else
                strSQL = "select distinct year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                strSQL += " from Hardware"
                strSQL += " where SIDOrganizzazione = '" & mySIDOrganizzazione.ToString & "'"
                strSQL += "   and SIDPostazione = '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                strSQL += " group by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                strSQL += " order by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
            End If

            myCommand = New SqlCommand(strSQL, myConnection)

            'Tento l'esecuzione
            Try
                ' A failed execution sets errEsecuzione and leaves myReader as Nothing, which
                ' sends control to the access-denied branch.
                myReader = myCommand.ExecuteReader
            Catch ex As Exception
                errEsecuzione = True
                MessaggioErrore = ex.Message
            End Try

            If Not errEsecuzione Then

                With myReader
                    If .HasRows Then

                        ' Read is called once, so only the earliest year becomes a node. With rows
                        ' 2017 and 2019, only "2017" is added or refreshed. With no rows, nothing
                        ' is added and the reader is simply closed.
                        .Read()
                        myAnnoScaricamento = .GetInt32(0)

                        myNodoTemporaneo = NodoPadre.FirstNode
                        ElementoTrovato = False

                        If NodoPadre.FirstNode Is Nothing Then
                            'Non ci sono ancora nodi figli e quindi aggiungo l'anno
                            myNodo = NodoPadre.Nodes.Add(myAnnoScaricamento)
                            ' The key joins the organization GUID, "AS" and the year, for example
                            ' "<guid>AS2019".
                            myNodo.Name = mySIDOrganizzazione.ToString & "AS" & myAnnoScaricamento
                            myNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostazioneScarico)
                            myNodo.Tag.NomeServer = myNomeServer
                            myNodo.Tag.NomeDataBase = myNomeDatabase
                            myNodo.Tag.ConfigurazioneLanleRix = myConfigurazioneLanleRix
                            myNodo.Tag.VersioneDataBase = myVersioneDatabase
                            myNodo.Tag.SIDOrganizzazione = mySIDOrganizzazione
                            ' Area through room are set to GUID_SISTEMA and the workstation to the
                            ' discard GUID, so the child's Tag identifies the discard location
                            ' plus its year.
                            myNodo.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
                            myNodo.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
                            myNodo.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
                            myNodo.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
                            myNodo.Tag.SIDRoom = FunzioniRentador.GUID_SISTEMA
                            myNodo.Tag.SIDPostazione = FunzioniRentador.GUID_POSTAZIONE_SCARICO_250
                            myNodo.Tag.AnnoScaricamento = myAnnoScaricamento

                            ' IndexOfKey returns -1 for a missing key, which leaves the node
                            ' without an icon rather than failing.
                            myNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            myNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                        Else
                            'Il NodoPadre ha una ramificazione e quindi spildo la ramificazione per vedere l'esistenza del nodo da aggiungere
                            For IndiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If myNodoTemporaneo.Tag.AnnoScaricamento = myAnnoScaricamento Then
                                    'Elemento Già Presente, lo modifico e basta
                                    ElementoTrovato = True
                                    myNodo = myNodoTemporaneo
                                    ' Only the text of the existing node is refreshed; its Tag
                                    ' keeps the values it already had.
                                    myNodo.Text = myAnnoScaricamento
                                End If
                                myNodoTemporaneo = myNodoTemporaneo.NextNode
                            Next

                            If ElementoTrovato = False Then

                                'Elemento da aggiungere perchè non esiste
                                myNodo = NodoPadre.Nodes.Add(myAnnoScaricamento)
                                myNodo.Name = mySIDOrganizzazione.ToString & "AS" & myAnnoScaricamento
                                myNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostazioneScarico)
                                myNodo.Tag.NomeServer = myNomeServer
                                myNodo.Tag.NomeDataBase = myNomeDatabase
                                myNodo.Tag.ConfigurazioneLanleRix = myConfigurazioneLanleRix
                                myNodo.Tag.VersioneDataBase = myVersioneDatabase
                                ' This reads the same organization value as mySIDOrganizzazione,
                                ' so both branches tag the child identically.
                                myNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                myNodo.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
                                myNodo.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
                                myNodo.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
                                myNodo.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
                                myNodo.Tag.SIDRoom = FunzioniRentador.GUID_SISTEMA
                                myNodo.Tag.SIDPostazione = FunzioniRentador.GUID_POSTAZIONE_SCARICO_250
                                myNodo.Tag.AnnoScaricamento = myAnnoScaricamento

                                myNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                myNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            End If

                        End If

                    End If

                    'Chiusura del datareader
                    .Close()

                End With


            Else

                'Probabilmente L'abbonamento è scaduto. Costruisco il nodo di rispondenza
                myNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                myNodo.ForeColor = Color.Red
                myNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NonAttivo)
                myNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                myNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)

            End If

            'Chiusura della connessione
            Finally
            ' Finally closes the connection even when an exception from reading or tagging escapes
            ' this block; the exception still propagates to the caller.
            myConnection.Close()
            End Try
        Else
            ' The connection-failure path only informs the user, adding no node under NodoPadre.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

#End Region

End Class
