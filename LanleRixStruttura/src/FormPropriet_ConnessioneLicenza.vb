''' <summary>
''' Licence details of a connection, opened by "Visualizza licenza" in FormProprietàConnessione250
''' and FormProprietàConnessione350: the licence string, the number of objects the connectors may
''' update and the expiry date, as the licence procedures (LX002) report them. It only shows them;
''' nothing is written.
''' </summary>
Public Class FormProprietàConnessioneLicenza
    Inherits System.Windows.Forms.Form

    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal FormatoData As String)
        Dim Procedure As New SP(New LanleRix.Registry.ChiaviRegistro().ConnectionTimeOut)
        Dim Scadenza As System.Data.SqlTypes.SqlDateTime = Procedure.LX002_DataScadenzaLicenza(NomeServer, NomeDataBase)
        Dim Righe As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Dock = DockStyle.Top, .Padding = New Padding(8)}
        Dim Aggiungi As Action(Of String, String) = Sub(Etichetta As String, Valore As String)
                                                        Righe.Controls.Add(New Label With {.Text = Etichetta, .AutoSize = True})
                                                        Righe.Controls.Add(New Label With {.Text = Valore, .AutoSize = True})
                                                    End Sub
        Aggiungi(My.Resources.Nome_server, NomeServer)
        Aggiungi(My.Resources.Nome_database, NomeDataBase)
        Aggiungi(My.Resources.Licenza, Procedure.LX002_StringaLicenza(NomeServer, NomeDataBase))
        Aggiungi(My.Resources.Numero_di_oggetti_aggiornabili_automaticamente, CStr(Procedure.LX002_NumeroOggettiAggiornabili(NomeServer, NomeDataBase)))
        Aggiungi(My.Resources.A_scadenza, If(Scadenza.IsNull, "", Scadenza.Value.ToString(FormatoData)))
        Dim Chiudi As New Button With {.Text = My.Resources.Chiudi, .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
        Controls.Add(Righe)
        Controls.Add(Chiudi)
        Text = My.Resources.Dettaglio_licenza
        CancelButton = Chiudi
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ShowDialog()
    End Sub

End Class
