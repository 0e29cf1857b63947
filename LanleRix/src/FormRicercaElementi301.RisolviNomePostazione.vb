' Looks up the display description of one workstation by the seven identifiers of its place in the
' organisation, area, site, building, floor and room hierarchy. The lookup opens its own SQL
' Server connection from the form's server, database and timeout fields and closes it before
' returning. The result string carries the description, a not-found text or an error message, and
' any failure is also shown in a message box. When the form appears, the cursor goes to the
' NetBIOS name box.
Imports <xmlns:ax="clr-namespace:LanleRix.Struttura;assembly=LanleRix.Struttura">
Imports LanleRix.Struttura
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Reflection
Imports LanleRix.ModuliStampa
Imports System.Math


Partial Public Class FormRicercaElementi301
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Returns the trimmed description when a row matches. If nothing matches, it returns the
        ''' NON_TROVATO resource text. Caller only sees a string, so an exception message comes back
        ''' in the same way as a real name.
        ''' </summary>
        Public Function RisolviNomePostazione(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid) As String
            Dim Risultato As String = ""
            Dim Connessione As SqlConnection
            Dim Comando As SqlCommand
            Dim Lettore As SqlDataReader = Nothing
            Dim Errore As Boolean
            Dim Query As String
            Dim StoredProc As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

            ' If opening fails, Errore skips the query entirely, and the connection message is
            ' what the method returns.
            Connessione = New SqlConnection(StoredProc.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
                MsgBox(Risultato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                Query = "Select DescrizionePostazione"
                Query &= " from Postazioni"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                Query = Query & "   and SIDArea = @SIDArea"
                Query = Query & "   and SIDSito = @SIDSito"
                Query = Query & "   and SIDBuilding = @SIDBuilding"
                Query = Query & "   and SIDPiano = @SIDPiano"
                Query = Query & "   and SIDRoom = @SIDRoom"
                Query = Query & "   and SIDPostazione = @SIDPostazione"
                Comando = New SqlCommand(Query, Connessione)
                ' Each Guid is bound as its string form, so matching depends on the columns
                ' comparing equal to that text.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString())
                Comando.Parameters.AddWithValue("@SIDArea", Area.ToString())
                Comando.Parameters.AddWithValue("@SIDSito", Sito.ToString())
                Comando.Parameters.AddWithValue("@SIDBuilding", Building.ToString())
                Comando.Parameters.AddWithValue("@SIDPiano", Piano.ToString())
                Comando.Parameters.AddWithValue("@SIDRoom", Room.ToString())
                Comando.Parameters.AddWithValue("@SIDPostazione", Postazione.ToString())
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Risultato = ex.Message
                    MsgBox(Risultato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not Errore Then
                    With Lettore
                      Try
                        ' Only the first matching row is read. Any further rows with the same
                        ' seven identifiers are ignored.
                        If .HasRows Then
                            .Read()
                            ' A NULL description makes GetString throw. The Catch below then
                            ' returns that exception text instead.
                            Risultato = Trim(.GetString(0))
                        Else
                            Risultato = My.Resources.NON_TROVATO
                        End If
                      Catch ex As Exception
                        Risultato = ex.Message
                        MsgBox(Risultato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                      Finally
                        ' The reader is closed in Finally, whether the read succeeded or not.
                        .Close()
                      End Try
                    End With
                End If
                ' Reached after both a successful and a failed ExecuteReader, because only the
                ' open step guards this block.
                Connessione.Close()
            End If

            Return Risultato
        End Function

        ''' <summary>
        ''' Focus is set in Shown rather than Load, since a control cannot take focus before the
        ''' form is visible.
        ''' </summary>
        Private Sub FormRicercaElementi_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            TextBoxNomeNetBIOS.Focus()
        End Sub

    End Class
