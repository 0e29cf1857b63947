' These three routines delete items from a tree view by asking a remote connector service to
' delete them through .NET Remoting. Each one reads the server, database, connector host and
' service name from the selected node's late-bound Tag. It then asks
' FunzioniRentador.LeggiConfigurazionePortaDelConnettore for the connector's listening port,
' builds a tcp URL ending in /Metodi and gets a proxy from Activator.GetObject. The tree node is
' removed only when the remote result reports success. Site and data share deletions then offer to
' regenerate the connector scripts through AggiornaScriptConnettoreLanleRix, raising the hourglass
' and default cursor events around that work.
#Region "Imports"

Imports System
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.Drawing
Imports System.Runtime.Remoting
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Net.Sockets

Imports Microsoft.Win32
Imports DiversiFonts = System.Drawing.Text.PrivateFontCollection

Imports LanleRix.DBM
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.SP
Imports LanleRix.Struttura.FunzioniComuni
Imports LanleRix.Struttura.TipoDispositiviEnum

Imports LanleRix.Localization
Imports LanleRix.ModuliStampa

Imports BrariDex.MetodiRemoti


Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports LanleRix.Timer

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Deletes the script share named by the node's Text. The node is removed only when the result
    ''' is ELIMINAZIONE_VALORE_SCRIPTSHARE_ESEGUITO; any other result leaves the tree unchanged and
    ''' shows no message.
    ''' </summary>
    Private Sub ConnettoreLanleRixConEliminaScriptShare(ByVal NodoSelezionato As System.Windows.Forms.TreeNode)
        Dim oNomeServer As String
        Dim oNomeDataBase As String
        Dim oNomeServerConnettore As String
        Dim oNomeServizioNTConnettoreLanleRix As String
        Dim oPortaLanleRixCon As Integer
        ' The new instance exists only to supply a type to Activator.GetObject, and the proxy then
        ' replaces it.
        Dim oMetodi As New LanleRixCon.MetodiRemoti.Metodi
        Dim oPuntoDiMount As String

        'Eseguo la lettura della porta di ascolto poichè ci serve agganciare il metodo remoto
        'Imposto il nome server
        oNomeServer = NodoSelezionato.Tag.NomeServer
        oNomeDataBase = NodoSelezionato.Tag.NomeDataBase
        oNomeServerConnettore = NodoSelezionato.Tag.NomeServerConnettore
        oNomeServizioNTConnettoreLanleRix = NodoSelezionato.Tag.NomeServizioNT
        'Eseguo la chiamata alla funzione che mi va a leggere la porta di ascolto associata
        oPortaLanleRixCon = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(oNomeServer, oNomeDataBase, ConnectionTimeOut_internal, oNomeServerConnettore, oNomeServizioNTConnettoreLanleRix)

        ' A port of zero or less ends the routine with no message and no change to the tree.
        If oPortaLanleRixCon > 0 Then
            oPuntoDiMount = "tcp://" & oNomeServerConnettore & ":" & oPortaLanleRixCon & "/Metodi"

            ' Activator.GetObject builds a proxy without contacting the connector, so a host that
            ' can't be reached shows up as an exception at the first remote call, not as Nothing
            ' here.
            oMetodi = Activator.GetObject(oMetodi.GetType(), oPuntoDiMount)
            If IsNothing(oMetodi) = False Then
                If oMetodi.EliminaScriptShare(NodoSelezionato.Text) = ReturnGestioneScriptShare.ELIMINAZIONE_VALORE_SCRIPTSHARE_ESEGUITO Then
                    NodoSelezionato.Remove()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes a site and maps each of five known results to a message. A result outside those five
    ''' cases passes through with no feedback.
    ''' </summary>
    Private Sub ConnettoreLanleRixConEliminaSito(ByVal NodoSelezionato As System.Windows.Forms.TreeNode)

        Dim oNomeServer As String
        Dim oNomeDataBase As String
        Dim oNomeServerConnettore As String
        Dim oNomeServizioNTConnettoreLanleRix As String

        Dim oPortaLanleRixCon As Integer
        Dim oMetodi As New LanleRixCon.MetodiRemoti.Metodi
        Dim oEsitoLanleRixCon As LanleRixCon.MetodiRemoti.ReturnGestioneSiti
        Dim oPuntoDiMount As String

        'Eseguo la lettura della porta di ascolto poichè ci serve agganciare il metodo remoto
        'Imposto il nome server
        oNomeServer = NodoSelezionato.Tag.NomeServer
        oNomeDataBase = NodoSelezionato.Tag.NomeDataBase
        oNomeServerConnettore = NodoSelezionato.Tag.NomeServerConnettore
        oNomeServizioNTConnettoreLanleRix = NodoSelezionato.Tag.NomeServizioNT

        'Eseguo la chiamata alla funzione che mi va a leggere la porta di ascolto associata
        oPortaLanleRixCon = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(oNomeServer, oNomeDataBase, ConnectionTimeOut_internal, oNomeServerConnettore, oNomeServizioNTConnettoreLanleRix)

        If oPortaLanleRixCon > 0 Then
            oPuntoDiMount = "tcp://" & oNomeServerConnettore & ":" & oPortaLanleRixCon & "/Metodi"

            oMetodi = Activator.GetObject(oMetodi.GetType(), oPuntoDiMount)
            If IsNothing(oMetodi) = False Then
                ' Unlike the script share and data share deletions, the arguments come from the
                ' Tag's share string and site fields, not from the node's Text.
                oEsitoLanleRixCon = oMetodi.EliminaSito(NodoSelezionato.Tag.StringaShareConnettoreLanleRix, NodoSelezionato.Tag.SitoConnettoreLanleRix)
                Select Case oEsitoLanleRixCon
                    Case ReturnGestioneSiti.ELIMINAZIONE_SITO_ESEGUITA
                        ' The node is removed before the user is asked about regeneration. It
                        ' stays removed whether the user declines or the regeneration fails.
                        NodoSelezionato.Remove()
                        If MsgBox(My.Resources.Questa_operazione_richiede_che_gli_script_di_aggiornamento_del_connettore_siano_rigenerati_Vuoi_rigenerarli_adesso, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes Then
                            RaiseEvent MostraCursoreClessidra()
                            ' The Tag can still be read after Remove, because removing a TreeNode
                            ' only detaches it from the tree.
                            Dim oEsito As Boolean = AggiornaScriptConnettoreLanleRix(oNomeServer, oNomeDataBase, NodoSelezionato.Tag.NomeServerConnettore, NodoSelezionato.Tag.NomeServizioNT)
                            RaiseEvent MostraCursoreDefault()
                            If oEsito = True Then
                                MsgBox(My.Resources.Script_generati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            Else
                                MsgBox(My.Resources.Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If
                    Case ReturnGestioneSiti.CHIAVE_DATASHARE_NON_TROVATA
                        MsgBox(My.Resources.La_share_dati_non_è_stata_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Case ReturnGestioneSiti.ELIMINAZIONE_SITO_FALLITA
                        MsgBox(My.Resources.Errori_durante_l_eliminazione_del_sito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Case ReturnGestioneSiti.LETTURA_VALORE_DATASHARE_FALLITO
                        MsgBox(My.Resources.La_lettura_della_chiave_DataShares_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Case ReturnGestioneSiti.SITO_NON_TROVATO
                        MsgBox(My.Resources.Il_sito_non_è_stato_trovato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Deletes a data share in three steps. It first reads the current default data share, then
    ''' tries EliminaDataShare20, which also receives a string for the new default. It falls back to
    ''' EliminaDataShare when that call gives VALORE_DATASHARE_NON_PRESENTE. A default that has
    ''' changed is reported only after a regeneration that succeeds.
    ''' </summary>
    Private Sub ConnettoreLanleRixConEliminaDataShare(ByVal NodoSelezionato As System.Windows.Forms.TreeNode)
        Dim oEsito As Boolean
        Dim oNomeServer As String = ""
        Dim oNomeDataBase As String = ""
        Dim oNomeServerConnettore As String = ""
        Dim oNomeServizioNTConnettoreLanleRix As String = ""
        Dim oPortaLanleRixCon As Integer
        Dim oMetodi As New LanleRixCon.MetodiRemoti.Metodi
        Dim oEsitoLanleRixCon As LanleRixCon.MetodiRemoti.ReturnGestioneDataShare
        Dim oPuntoDiMount As String = ""
        Dim StringaErrore As String = ""
        Dim StringaOldDataShare As String = ""
        Dim StringaNewDataShare As String = ""

        'Eseguo la lettura della porta di ascolto poichè ci serve agganciare il metodo remoto
        'Imposto il nome server
        oNomeServer = NodoSelezionato.Tag.NomeServer
        oNomeDataBase = NodoSelezionato.Tag.NomeDataBase
        oNomeServerConnettore = NodoSelezionato.Tag.NomeServerConnettore
        oNomeServizioNTConnettoreLanleRix = NodoSelezionato.Tag.NomeServizioNT

        'Eseguo la chiamata alla funzione che mi va a leggere la porta di ascolto associata
        oPortaLanleRixCon = FunzioniRentador.LeggiConfigurazionePortaDelConnettore(oNomeServer, oNomeDataBase, ConnectionTimeOut_internal, oNomeServerConnettore, oNomeServizioNTConnettoreLanleRix)

        If oPortaLanleRixCon > 0 Then
            oPuntoDiMount = "tcp://" & oNomeServerConnettore & ":" & oPortaLanleRixCon & "/Metodi"

            oMetodi = Activator.GetObject(oMetodi.GetType(), oPuntoDiMount)
            If IsNothing(oMetodi) = False Then
                Try
                    ' Only StringaOldDataShare matters from this call, because the next call
                    ' overwrites the result code. If the call fails, the old default is treated as
                    ' empty.
                    oEsitoLanleRixCon = oMetodi.LeggiDefaultDataShare(StringaOldDataShare)
                Catch ex As Exception
                    oEsitoLanleRixCon = ReturnGestioneDataShare.ELIMINAZIONE_VALORE_DATASHARE_FALLITA
                    StringaOldDataShare = ""
                End Try
                Try
                    ' An exception here is mapped to VALORE_DATASHARE_NON_PRESENTE on purpose, so
                    ' that the check below retries with the older EliminaDataShare method.
                    oEsitoLanleRixCon = oMetodi.EliminaDataShare20(NodoSelezionato.Text, StringaNewDataShare)
                Catch ex As Exception
                    oEsitoLanleRixCon = ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE
                End Try

                If oEsitoLanleRixCon = ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE Then
                    Try
                        ' The fallback takes only the name, so StringaNewDataShare stays empty and
                        ' no notice about a changed default can follow.
                        oEsitoLanleRixCon = oMetodi.EliminaDataShare(NodoSelezionato.Text)
                    Catch ex As Exception
                        oEsitoLanleRixCon = ReturnGestioneDataShare.VALORE_DATASHARE_NON_PRESENTE
                    End Try
                End If

                ' Only ELIMINAZIONE_VALORE_DATASHARE_ESEGUITA counts as success. Every other code
                ' gets the generic error, including VALORE_DATASHARE_NON_PRESENTE left by two
                ' failed attempts.
                Select Case oEsitoLanleRixCon
                    Case ReturnGestioneDataShare.ELIMINAZIONE_VALORE_DATASHARE_ESEGUITA
                        NodoSelezionato.Remove()
                        If MsgBox(My.Resources.Questa_operazione_richiede_che_gli_script_di_aggiornamento_del_connettore_siano_rigenerati_Vuoi_rigenerarli_adesso, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes Then
                            'rigenero gli script del connettore LanleRix
                            RaiseEvent MostraCursoreClessidra()
                            ' The connector host and service name are read again from the Tag of
                            ' the node just removed. They are the same values already held in the
                            ' local variables.
                            oEsito = AggiornaScriptConnettoreLanleRix(oNomeServer, oNomeDataBase, NodoSelezionato.Tag.NomeServerConnettore, NodoSelezionato.Tag.NomeServizioNT)
                            RaiseEvent MostraCursoreDefault()
                            If oEsito = True Then
                                MsgBox(My.Resources.Script_generati_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                                ' The notice needs a non-empty new default that differs from the
                                ' old one, ignoring case and surrounding spaces. For example, old
                                ' DATI with new " dati " shows nothing, while old DATI with new
                                ' ARCHIVIO shows [ARCHIVIO].
                                If StringaNewDataShare <> "" Then
                                    If UCase(Trim(StringaNewDataShare)) <> UCase(Trim(StringaOldDataShare)) Then
                                        MsgBox(My.Resources.La_nuova_DataShare_di_default_è_ora + " [" + StringaNewDataShare + "]", MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                                        Exit Sub
                                    End If
                                End If
                            Else
                                MsgBox(My.Resources.Errori_riscontrati_durante_la_generazione_degli_script_Fare_riferimento_al_log_del_connettore_per_avere_maggiori_informazioni, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Exit Sub
                            End If
                        End If
                    Case Else
                        MsgBox(My.Resources.Errori_riscontrati_durante_l_eliminazione_dell_oggetto_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        If StringaErrore <> "" Then MsgBox(StringaErrore)
                End Select
            End If
        End If
    End Sub

End Class
