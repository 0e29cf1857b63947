' Looks up the description of one workstation in the Postazioni table by matching all seven
' identifiers, from organization down to workstation, and returns it trimmed. The connection is
' built from the form's server, database and timeout settings, used for a single parameterized
' query and then closed. A failure shows a message box and returns the exception text instead of a
' description. The Shown handler puts the focus on the NetBIOS name box.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form


#Region " Dichiarazioni "

#End Region

#Region " IDisposable, metodo Dispose, Finalize "

#End Region

#Region " Public "


#End Region

#Region " Private "
#End Region

#Region " Overridables "

    ''' <summary>
    ''' The caller receives the description, the NON_TROVATO resource text when no row matches, or
    ''' an exception message; all three come back as plain strings.
    ''' </summary>
    Public Function RisolviNomePostazione(
        ByVal Organizzazione As Guid,
        ByVal Area As Guid,
        ByVal Sito As Guid,
        ByVal Building As Guid,
        ByVal Piano As Guid,
        ByVal Room As Guid,
        ByVal Postazione As Guid) As String

        Dim Risultato As String = ""
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Istruzione As String = ""
        Dim SP As New SP(ConnectionTimeOut_internal)

        'Apro la connessione a SQLServer
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' Errore gates every later step, so a failed Open skips the query and the Close.
            Errore = True
            Risultato = ex.Message
            MsgBox(Risultato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If Not Errore Then
            Istruzione = "Select DescrizionePostazione"
            Istruzione += " from Postazioni"
            Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione += "   and SIDArea = @SIDArea"
            Istruzione += "   and SIDSito = @SIDSito"
            Istruzione += "   and SIDBuilding = @SIDBuilding"
            Istruzione += "   and SIDPiano = @SIDPiano"
            Istruzione += "   and SIDRoom = @SIDRoom"
            Istruzione += "   and SIDPostazione = @SIDPostazione"
            Comando = New SqlCommand(Istruzione, Connessione)
            ' Each Guid is sent as its string form rather than as a Guid value.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDArea", Area.ToString)
            Comando.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            Comando.Parameters.AddWithValue("@SIDBuilding", Building.ToString)
            Comando.Parameters.AddWithValue("@SIDPiano", Piano.ToString)
            Comando.Parameters.AddWithValue("@SIDRoom", Room.ToString)
            Comando.Parameters.AddWithValue("@SIDPostazione", Postazione.ToString)

            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Risultato = ex.Message
                MsgBox(Risultato, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If Not Errore Then
                With Reader
                    ' Only the first matching row is read; any further rows are ignored.
                    If .HasRows Then
                        .Read()
                        Risultato = Trim(.GetString(0))
                    Else
                        Risultato = My.Resources.Resources.NON_TROVATO
                    End If

                    .Close()
                End With
            End If
            ' This runs whenever Open succeeded, including after an ExecuteReader failure, because
            ' that error is checked only inside this block.
            Connessione.Close()
        End If

        Return Risultato

    End Function

#End Region

#Region " Events "
    Private Sub FormRicercaElementi_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        TextBoxNomeNetBIOS.Focus()
    End Sub

#End Region

End Class
