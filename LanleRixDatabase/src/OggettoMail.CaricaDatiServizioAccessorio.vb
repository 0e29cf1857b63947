' Reads the description of one accessory service, matched by organization and service identifiers,
' on the object's shared connection and transaction. The result goes back through the ByRef
' argument: the trimmed text, an empty string when no row matches, or the exception message when
' the query fails.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Class OggettoMail

#Region " Dichiarazione delle variabili interne "

#End Region


 ''  <sommario>
 ''  Questo metodo serve per leggere la descrizione di un servizio accessorio.
 ''  </sommario>
 Private Sub CaricaDatiServizioAccessorio(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                           ByVal SIDServizioAccessorio As SqlTypes.SqlGuid, _
                           ByRef DescrizioneServizioAccessorio As SqlTypes.SqlString)

       Dim SQLstr As String
       Dim SQLrd As SqlDataReader = Nothing
       Dim Errore As Boolean
       Dim SQLcmd As SqlCommand

       Errore = False
       SQLstr = ""

       SQLstr = "Select DescrizioneServizioAccessorio"
       SQLstr = SQLstr & " from ServiziAccessori"
       SQLstr = SQLstr & " where SIDOrganizzazione = @SIDOrganizzazione"
       SQLstr = SQLstr & "   and SIDServizioAccessorio = @SIDServizioAccessorio"

       SQLcmd = New SqlCommand(SQLstr, ConnessioneSQL_internal)
       ' The command must join the open transaction on this connection, or SqlClient refuses to
       ' run it.
       SQLcmd.Transaction = TransazioneSQL_internal
       SQLcmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
       SQLcmd.Parameters.AddWithValue("@SIDServizioAccessorio", SIDServizioAccessorio)

   Try
     SQLrd = SQLcmd.ExecuteReader
   Catch ex As Exception
     Errore = True
     DescrizioneServizioAccessorio = ex.Message
   End Try

   If Not (Errore) Then
     With SQLrd
       'Trova il record, se c'è.
       If .HasRows Then
         ' Only the first matching row is used.
         .Read()
         DescrizioneServizioAccessorio = .GetString(0).Trim
       Else
         DescrizioneServizioAccessorio = ""
       End If

       ' Closing the reader frees the connection for later commands.
       .Close()
     End With
   End If

 End Sub


End Class
