Imports System.Data.SqlTypes
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Text
Imports System.Xml

Partial Module Funzioni_XML


    ''' <summary>
    ''' Salva le informazioni di condivisione da inserire come dati storici in fase di inserimento di una nuova chiamata
    ''' </summary>
    ''' <param name="ConnessioneSQLCorrente">Connessione corrente al database</param>
    ''' <param name="TransazioneSQL">Transazione SQL utilizzata per la creazione della nuova chiamata</param>
    ''' <param name="StringaErrore">Messaggio di errore, se presente</param>
    ''' <param name="SIDOperatore">SID dell'operatore che sta creando la nuova chiamata</param>
    ''' <param name="DataModifica">Data/ora della creazione della chiamata</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="SIDTipoChiamata">SID del tipo della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="NumeroChiamata">Numero della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="NodoXMLCondivisioni">Nodo XML occupato dalle informazioni</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' I dati salvati in condivisione verranno ricercati solo per organizzazione diverse da quella di inserimento e solo per chiamate memorizzate come dati storici, la cui data di inserimento deve essere dopo quella riportata in questa chiamata e come data di scadenza della condivisone quella di default
    ''' </remarks>
    Public Function Tran_ScriviBloccoXMLCondivisioniInNuovaChiamata(ByRef ConnessioneSQLCorrente As SqlConnection, ByRef TransazioneSQL As SqlTransaction, ByRef StringaErrore As SqlString, ByRef SIDOperatore() As Byte,
                                                                    ByVal DataModifica As DateTime,
                                                                    ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                                                                    ByVal NodoXMLCondivisioni As XmlNode) As Boolean

        ' Everything runs inside the caller's TransazioneSQL and this function never commits or
        ' rolls back. The caller decides whether the delete and the inserts below are kept.
        Dim NomeFunzione As String = "ScriviBloccoXMLCondivisioniInNuovaChiamata"

        Dim nIstruzione As Short = 0
        Dim Cmd As SqlCommand

        Dim pipe As SqlPipe = SqlContext.Pipe

        Dim ErroreSQL As Boolean = False
        Dim DataReader As SqlDataReader = Nothing

        Dim SQLString As String = ""
        Dim UserLogin As String = ""

        '  ----

        Dim NewSIDOrganizzazione As Guid

        Dim NuovoSIDPostazione As Guid
        Dim NodoCondivisioni As XmlNode


        If NodoXMLCondivisioni IsNot Nothing Then
            NewSIDOrganizzazione = GUID_NULLO

            ' Cerco di leggere l'SID dell'organizzazione che ha inserito questa chiamata, se presente
            SQLString = "select SIDOrganizzazione"
            SQLString = SQLString & " from StoricoChiamate"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
            SQLString = SQLString & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
            SQLString = SQLString & "   and NumeroChiamata = " & NumeroChiamata.ToString
            Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
            Cmd.Transaction = TransazioneSQL
            nIstruzione = 1
            Try
                DataReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreSQL = True
                ' nIstruzione numbers the failing step and is padded to four digits. For example,
                ' step 5 gives "[ScriviBloccoXMLCondivisioniInNuovaChiamata - 0005] - " followed
                ' by the exception message. The same text is sent to the client through
                ' SqlContext.Pipe.
                StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                pipe.Send(StringaErrore.ToString)
            End Try
            If Not ErroreSQL Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        NewSIDOrganizzazione = .GetGuid(0)
                    End If
                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a connection without multiple active result sets allows
                    ' only one open reader at a time.
                    .Close()
                End With

                ' The select filters on SIDOrganizzazione itself, so this match holds only when a
                ' StoricoChiamate row exists for the call. NewSIDOrganizzazione starts at
                ' GUID_NULLO so that a missing row fails the check and nothing is deleted or
                ' written.
                If NewSIDOrganizzazione = SIDOrganizzazione Then
                    ' Prima cancello dalla tabella della condivisione tutti gli elementi con lo stesso SID della chiamata
                    SQLString = "delete from StoricoChiamateCondivisioni"
                    SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLString = SQLString & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                    SQLString = SQLString & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                    SQLString = SQLString & "   and NumeroChiamata = " & NumeroChiamata.ToString
                    Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
                    Cmd.Transaction = TransazioneSQL
                    nIstruzione = 2
                    Try
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreSQL = True
                        StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                        pipe.Send(StringaErrore.ToString)
                        ' Exit Function returns the function's default value, False, so the caller
                        ' sees a failure. Anything already done stays pending in the transaction.
                        Exit Function
                    End Try

                    If Not ErroreSQL Then
                        SQLString = "select suser_sname(" & BinaryToSQLString(SIDOperatore) & ")"
                        Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
                        Cmd.Transaction = TransazioneSQL
                        nIstruzione = 3
                        Try
                            DataReader = Cmd.ExecuteReader()
                        Catch ex As Exception
                            ErroreSQL = True
                            StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                            pipe.Send(StringaErrore.ToString)
                            Exit Function
                        End Try

                        If Not ErroreSQL Then
                            UserLogin = ""
                            With DataReader
                                If .HasRows Then
                                    .Read()
                                    If Not .IsDBNull(0) Then
                                        UserLogin = Trim(.GetString(0))
                                    End If
                                End If
                                .Close()
                            End With
                        End If


                        ' The login name is used only as a check. When the operator SID does not
                        ' resolve to a login, nothing is inserted and the function returns False,
                        ' although the delete above has already run in the transaction.
                        If UserLogin <> "" Then
                            ' Corpo principale

                            For Each NodoCondivisioni In NodoXMLCondivisioni
                                ' Leggo e controllo il SID della postazione
                                ErroreSQL = False
                                nIstruzione = 4
                                Try
                                    ' A child node without SIDPostazione, or one that is not an
                                    ' element and so has no Attributes, makes this line raise. The
                                    ' same happens with text that is not a GUID. All of these
                                    ' cases end in the Catch.
                                    NuovoSIDPostazione = New Guid(NodoCondivisioni.Attributes("SIDPostazione").Value)
                                Catch ex As Exception
                                    ErroreSQL = True
                                    StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                End Try

                                ' ErroreSQL was reset at the top of the loop, so a bad
                                ' SIDPostazione or a failed lookup skips only this node and the
                                ' loop goes on. The final result reflects the last node handled,
                                ' or the insert failure that ends the loop.
                                If Not ErroreSQL Then
                                    SQLString = "select SIDOrganizzazione"
                                    SQLString = SQLString & " from Postazioni"
                                    SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                                    SQLString = SQLString & "   and SIDPostazione = '" & NuovoSIDPostazione.ToString & "'"
                                    Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
                                    Cmd.Transaction = TransazioneSQL
                                    nIstruzione = 5
                                    Try
                                        DataReader = Cmd.ExecuteReader()
                                    Catch ex As Exception
                                        ErroreSQL = True
                                        StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                                        pipe.Send(StringaErrore.ToString)
                                        ' Non esce perchè prova a caricare altri dati, basta che almeno uno funzioni
                                    End Try

                                    If Not ErroreSQL Then
                                        NewSIDOrganizzazione = GUID_NULLO
                                        With DataReader
                                            If .HasRows Then
                                                .Read()
                                                NewSIDOrganizzazione = .GetGuid(0)
                                            End If
                                            .Close()
                                        End With

                                        If NewSIDOrganizzazione = SIDOrganizzazione Then
                                            ' Memorizzo l'elemento della condivisione solo se la postazione alla quale è attaccato appartiene alla stessa organizzazione
                                            ' dalla quale viene creata la chiamata.
                                            ' In questo modo evito che vengano riportati maliziosamente dati di navigazione anche di altre chiamate di altre
                                            ' organizzazioni

                                            SQLString = "insert into StoricoChiamateCondivisioni(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                            SQLString = SQLString & "   SIDPostazione, SIDOperatoreCreazione, DataCreazione)"
                                            SQLString = SQLString & " values ('" & SIDOrganizzazione.ToString & "',"
                                            SQLString = SQLString & "'" & SIDTipoChiamata.ToString & "',"
                                            SQLString = SQLString & AnnoRiferimento.ToString & ","
                                            SQLString = SQLString & NumeroChiamata.ToString & ","
                                            SQLString = SQLString & "'" & NuovoSIDPostazione.ToString & "',"
                                            SQLString = SQLString & BinaryToSQLString(SIDOperatore) & ","
                                            SQLString = SQLString & TimeToSQLString(DataModifica) & ")"

                                            Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
                                            Cmd.Transaction = TransazioneSQL
                                            nIstruzione = 6
                                            Try
                                                Cmd.ExecuteNonQuery()
                                            Catch ex As Exception
                                                ErroreSQL = True
                                                StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                                                pipe.Send(StringaErrore.ToString)
                                                ' A failed insert stops the loop and leaves
                                                ' ErroreSQL True, so the function returns False.
                                                ' Rows inserted for earlier nodes remain in the
                                                ' transaction.
                                                Exit For
                                            End Try

                                        End If

                                    End If
                                End If

                            Next

                        Else
                            ErroreSQL = True
                        End If

                    End If


                Else
                    ' Il record da scrivere è sbagliato: la X_Generatore non ha una chiamata corrispondente scritta nella tabella StoricoChiamate
                    ErroreSQL = True
                End If
            End If

        End If
        ' When NodoXMLCondivisioni is Nothing no step runs and the result is True.
        Tran_ScriviBloccoXMLCondivisioniInNuovaChiamata = Not ErroreSQL
    End Function


    ''' <summary>
    ''' Salva le informazioni dei documenti da inserire come dati storici in fase di inserimento di una nuova chiamata
    ''' </summary>
    ''' <param name="ConnessioneSQLCorrente">Connessione corrente al database</param>
    ''' <param name="TransazioneSQL">Transazione SQL utilizzata per la creazione della nuova chiamata</param>
    ''' <param name="StringaErrore">Messaggio di errore, se presente</param>
    ''' <param name="SIDOperatore">SID dell'operatore che sta creando la nuova chiamata</param>
    ''' <param name="DataModifica">Data/ora della creazione della chiamata</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="SIDTipoChiamata">SID del tipo della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="NumeroChiamata">Numero della chiamata a cui si stanno inserendo i dati condivisi</param>
    ''' <param name="NodoXMLDocumenti">Nodo XML occupato dalle informazioni</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Function Tran_ScriviBloccoXMLDocumentiInNuovaChiamata(ByRef ConnessioneSQLCorrente As SqlConnection, ByRef TransazioneSQL As SqlTransaction, ByRef StringaErrore As SqlString, ByRef SIDOperatore() As Byte,
                                                                 ByVal DataModifica As DateTime,
                                                                 ByVal SIDOrganizzazione As SqlGuid, ByVal SIDTipoChiamata As SqlGuid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer,
                                                                 ByVal NodoXMLDocumenti As XmlNode) As Boolean

        ' Each child of NodoXMLDocumenti needs DocumentName and IsLink attributes, and its content
        ' must be hexadecimal text. It runs only inside the caller's transaction, as for the
        ' shares.
        Dim NomeFunzione As String = "ScriviBloccoXMLDocumentiInNuovaChiamata"

        Dim nIstruzione As Short = 0
        Dim Cmd As SqlCommand

        Dim pipe As SqlPipe = SqlContext.Pipe

        Dim ErroreSQL As Boolean = False
        Dim DataReader As SqlDataReader = Nothing

        Dim SQLString As String = ""
        Dim Parametro1 As String = ""
        Dim Parametro2 As String = ""
        Dim Parametro3 As String = ""

        '  ----

        Dim NewSIDOrganizzazione As Guid

        Dim NodoDocumenti As XmlNode


        If NodoXMLDocumenti IsNot Nothing Then
            NewSIDOrganizzazione = GUID_NULLO

            ' Cerco di leggere l'SID dell'organizzazione che ha inserito questa chiamata, se presente
            SQLString = "select SIDOrganizzazione"
            SQLString = SQLString & " from StoricoChiamate"
            SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
            SQLString = SQLString & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
            SQLString = SQLString & "   and NumeroChiamata = " & NumeroChiamata.ToString
            Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
            Cmd.Transaction = TransazioneSQL
            nIstruzione = 1
            Try
                DataReader = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreSQL = True
                StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                pipe.Send(StringaErrore.ToString)
            End Try
            If Not ErroreSQL Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        NewSIDOrganizzazione = .GetGuid(0)
                    End If
                    .Close()
                End With

                ' This is the same existence check as for the shares. The old documents are
                ' removed and the new ones written only when the call is already in
                ' StoricoChiamate for this organisation.
                If NewSIDOrganizzazione = SIDOrganizzazione Then
                    ' Prima cancello dalla tabella dei documenti tutti gli elementi con lo stesso SID della chiamata
                    SQLString = "delete from StoricoChiamateDocumenti"
                    SQLString = SQLString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLString = SQLString & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                    SQLString = SQLString & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                    SQLString = SQLString & "   and NumeroChiamata = " & NumeroChiamata.ToString
                    Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
                    Cmd.Transaction = TransazioneSQL
                    nIstruzione = 2
                    Try
                        Cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ErroreSQL = True
                        StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                        pipe.Send(StringaErrore.ToString)
                        ' As above, this returns False, and the transaction is left to the caller.
                        Exit Function
                    End Try

                    If Not ErroreSQL Then
                        ' Corpo principale

                        For Each NodoDocumenti In NodoXMLDocumenti
                            ' This is reset for every node. A document missing DocumentName or
                            ' IsLink is reported and skipped, and the loop continues with the next
                            ' one.
                            ErroreSQL = False
                            nIstruzione = 3
                            Try
                                Parametro1 = NodoDocumenti.Attributes("DocumentName").Value
                                Parametro2 = NodoDocumenti.Attributes("IsLink").Value
                                Parametro3 = NodoDocumenti.InnerXml     ' E' il campo VarBinary rappresentato in XML in formato esadecimale
                            Catch ex As Exception
                                ErroreSQL = True
                                StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                                pipe.Send(StringaErrore.ToString)
                            End Try

                            If Not ErroreSQL Then
                                SQLString = "insert into StoricoChiamateDocumenti(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
                                SQLString = SQLString & "   SIDDocumento, NomeDocumento, IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica)"
                                SQLString = SQLString & " values ('" & SIDOrganizzazione.ToString & "',"
                                SQLString = SQLString & "'" & SIDTipoChiamata.ToString & "',"
                                SQLString = SQLString & AnnoRiferimento.ToString & ","
                                SQLString = SQLString & NumeroChiamata.ToString & ","
                                ' Each document gets a fresh SIDDocumento, so a new row never
                                ' matches an earlier one. Only the delete above keeps the table
                                ' from accumulating copies.
                                SQLString = SQLString & "'" & Guid.NewGuid.ToString & "',"  ' Creo un nuovo GUID a caso
                                SQLString = SQLString & "'" & FormattaStringaPerQuerySQL(Parametro1) & "',"
                                SQLString = SQLString & "@IsLink,"
                                ' Style 2 of convert reads hexadecimal text without a 0x prefix.
                                ' For example, "48656C6C6F" becomes the five bytes 0x48656C6C6F.
                                ' Characters outside 0-9 and A-F make the insert fail.
                                SQLString = SQLString & "convert(varbinary(max), @ImageDocumento, 2),"
                                SQLString = SQLString & BinaryToSQLString(SIDOperatore) & ","
                                SQLString = SQLString & TimeToSQLString(DataModifica) & ")"

                                Cmd = New SqlCommand(SQLString, ConnessioneSQLCorrente)
                                Cmd.Transaction = TransazioneSQL
                                Cmd.Parameters.AddWithValue("@IsLink", Parametro2)
                                Cmd.Parameters.AddWithValue("@ImageDocumento", Parametro3)
                                nIstruzione = 4
                                Try
                                    Cmd.ExecuteNonQuery()
                                Catch ex As Exception
                                    ErroreSQL = True
                                    StringaErrore = "[" & NomeFunzione & " - " & Right("0000" & nIstruzione.ToString, 4) & "] - " & ex.Message
                                    pipe.Send(StringaErrore.ToString)
                                    ' The full SQL text is sent after the message so the other
                                    ' values can be seen. The @IsLink and @ImageDocumento values
                                    ' are not part of it.
                                    pipe.Send(SQLString)
                                    Exit For
                                End Try
                            End If

                        Next

                    End If


                Else
                    ' Il record da scrivere è sbagliato: la X_Generatore non ha una chiamata corrispondente scritta nella tabella StoricoChiamate
                    ErroreSQL = True
                End If
            End If

        End If
        ' When NodoXMLDocumenti is Nothing no step runs and the result is True.
        Tran_ScriviBloccoXMLDocumentiInNuovaChiamata = Not ErroreSQL
    End Function


    '****************************
    '* Funzioni per Postazioni  *
    '****************************


    ''' <summary>
    ''' Verifica la correttezza dell'indirizzo IP (IPv4 e IPv6) e lo restituisce in formato corretto e normalizzato; un indirizzo IPv6 viene scritto per esteso.
    ''' </summary>
    ''' <param name="IndirizzoIP">Indirizzo da controllare e normalizzare.</param>
    ''' <returns>Indirizzo corretto e normalizzato, oppure una stringa vuota ("") in caso di indirizzo scorretto.</returns>
    ''' <remarks></remarks>
    Public Function NormalizzaIndirizzoIP(ByVal IndirizzoIP As String) As String
        Dim IndirizzoNormalizzato As String = ""
        Dim Errore As Boolean = False

        Dim ip As IPAddress = Nothing


        ' Stringhe QUANDO:
        ' - xx    è un numero esadecimale (00..09, 0A..0F)
        ' - x     è un numero esadecimale (0..9, A..F)


        Try
            ' Parse also accepts shortened IPv4 forms, so "10" is read as 0.0.0.10. A Nothing
            ' input fails on ToString and, like any unparsable text, yields "".
            ip = IPAddress.Parse(IndirizzoIP.ToString)
        Catch ex As Exception
            Errore = True
        End Try

        If Not Errore Then

            Select Case ip.AddressFamily
                ' For IPv4, ToString gives the canonical dotted decimal form.
                Case AddressFamily.InterNetwork
                    '  FORMATO IPv4: - (0..255).(0..255).(0..255).(0..255)
                    ' =========================
                    IndirizzoNormalizzato = ip.ToString

                ' GetAddressBytes returns 16 bytes for IPv6. They are written two per group, in
                ' order, giving eight groups with no "::" shortening. A scope suffix such as "%4"
                ' is not part of the bytes and is dropped.
                Case AddressFamily.InterNetworkV6
                    '  FORMATO IPv6: - xxxx:xxxx:xxxx:xxxx:xxxx:xxxx:xxxx:xxxx
                    ' =========================
                    IndirizzoNormalizzato = ByteToString(ip.GetAddressBytes()(0))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(1))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ":"
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(2))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(3))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ":"
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(4))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(5))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ":"
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(6))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(7))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ":"
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(8))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(9))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ":"
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(10))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(11))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ":"
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(12))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(13))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ":"
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(14))
                    IndirizzoNormalizzato = IndirizzoNormalizzato & ByteToString(ip.GetAddressBytes()(15))

            End Select

        Else
            IndirizzoNormalizzato = ""
        End If

        Return IndirizzoNormalizzato
    End Function


    ''' <summary>
    ''' Verifica la correttezza dell'indirizzo MAC e lo restituisce in formato corretto e normalizzato.
    ''' </summary>
    ''' <param name="IndirizzoMAC">Indirizzo da controllare e normalizzare.</param>
    ''' <returns>Indirizzo corretto e normalizzato, oppure una stringa vuota ("") in caso di indirizzo scorretto.</returns>
    ''' <remarks>L'indirizzo è supportato in formato numerico (12 caratteri 0..9 A..F) oppure in formato XX:XX:XX:XX:XX:XX</remarks>
    Public Function NormalizzaIndirizzoMAC(ByVal IndirizzoMAC As String) As String
        Dim Output As String = ""

        Dim Errore As Boolean = False
        Dim MACTemp As String = ""
        Dim MACTemp2 As PhysicalAddress = Nothing

        ' Stringhe QUANDO:
        ' - xx    è un numero esadecimale (00..09, 0A..0F)
        ' - x     è un numero esadecimale (0..9, A..F)
        ' 
        ' Il formato restituito è:
        ' 
        ' =========================
        '  FORMATO XX:XX:XX:XX:XX:XX
        ' =========================

        IndirizzoMAC = UCase(IndirizzoMAC)

        ' Text shorter than 12 characters is rejected outright. Len of Nothing is 0, so it is
        ' rejected here too.
        If Len(IndirizzoMAC) >= 12 Then
            ' The third character decides the form. A hex digit means the compact form of exactly
            ' 12 characters; anything else means a separator form of exactly 17.
            If Not (Mid(IndirizzoMAC, 3, 1) Like "[0-9A-F]") Then
                ' Indirizzo MAC in formato XX:XX:XX:XX:XX:XX (quindi lungo 17) oppure XX-XX-XX-XX-XX-XX?
                If Len(IndirizzoMAC) = 17 Then
                    ' Vedo se riesco a controllare l'indirizzo MAC
                    Errore = True
                    ' This keeps the digit pairs at positions 1, 4, 7, 10, 13 and 16. The
                    ' separators are never checked, so "AA-BB:CC.DD EE/FF" gives the same result
                    ' as "AA:BB:CC:DD:EE:FF".
                    MACTemp = Left(IndirizzoMAC, 2)
                    MACTemp = MACTemp & Mid(IndirizzoMAC, 4, 2)
                    MACTemp = MACTemp & Mid(IndirizzoMAC, 7, 2)
                    MACTemp = MACTemp & Mid(IndirizzoMAC, 10, 2)
                    MACTemp = MACTemp & Mid(IndirizzoMAC, 13, 2)
                    MACTemp = MACTemp & Right(IndirizzoMAC, 2)
                    IndirizzoMAC = MACTemp
                End If
            Else
                ' A compact form longer than 12 characters leaves Errore False and gives "".
                If Len(IndirizzoMAC) = 12 Then
                    Errore = True
                End If
            End If
            ' From here on, Errore True means the text has one of the accepted shapes. A parse
            ' failure sets it back to False, and only True produces output.
            If Errore Then
                Try
                    ' PhysicalAddress.Parse rejects characters that are not hex digits. Its
                    ' ToString gives 12 uppercase digits: "aa-bb-cc-dd-ee-ff" becomes
                    ' "AABBCCDDEEFF" and then "AA:BB:CC:DD:EE:FF" below.
                    MACTemp2 = PhysicalAddress.Parse(IndirizzoMAC)
                Catch ex As Exception
                    Errore = False
                End Try
            End If

            If Errore Then
                Output = Left(MACTemp2.ToString(), 2)
                Output = Output & ":" & Mid(MACTemp2.ToString(), 3, 2)
                Output = Output & ":" & Mid(MACTemp2.ToString(), 5, 2)
                Output = Output & ":" & Mid(MACTemp2.ToString(), 7, 2)
                Output = Output & ":" & Mid(MACTemp2.ToString(), 9, 2)
                Output = Output & ":" & Right(MACTemp2.ToString(), 2)
            Else
                Output = ""
            End If
        Else
            Output = ""
        End If

        Return Output
    End Function


    ''' <summary>
    ''' Restituisce l'estensione in formato stringa di un determinato file, la cui esistenza deve essere già stabilita
    ''' </summary>
    ''' <param name="NomeFile">Nome del file di cui individuare l'estensione</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EstensioneFile(ByVal NomeFile As String) As String
        Dim k As Integer

        Dim Estensione As String = ""


        ' Scanning from the end finds the last dot, so "archivio.tar.gz" gives "gz". A name with
        ' no dot, or ending in a dot, gives "".
        For k = Len(NomeFile) To 1 Step -1
            If Mid(NomeFile, k, 1) = "." Then
                Estensione = Mid(NomeFile, k + 1, Len(NomeFile) - k)
                Exit For
            End If
        Next

        Return Estensione
    End Function


    ''' <summary>
    ''' Ricarca un valore alfanumerico all'interno di un blocco XML alla prima istanza
    ''' </summary>
    ''' <param name="MainXMLObject">Parametro contenente il campo XML in cui effettuare la ricerca</param>
    ''' <param name="NomeValore">Nome del valore da cercare</param>
    ''' <param name="Valore">Valore ritornato</param>
    ''' <returns>True se il funzionamento è andato a buon fine, false in qualsiasi caso di errore</returns>
    ''' <remarks></remarks>
    Public Function RicercaStringaDaMainXMLObject(ByVal MainXMLObject As SqlXml,
                                                  ByVal NomeValore As String, ByRef Valore As SqlString) As Boolean
        Dim XMLDocument As XmlDocument
        Dim XMLNode As XmlNode = Nothing

        Dim Errore As Boolean = False

        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""

        XMLDocument = New XmlDocument
        ' With no resolver, LoadXml does not fetch external DTDs or entities referenced by the
        ' text.
        XMLDocument.XmlResolver = Nothing
        Try
            ' A null SqlXml raises on Value, and malformed text raises in LoadXml. Both are
            ' reported through the pipe.
            XMLDocument.LoadXml(MainXMLObject.Value)
            ' FirstChild is the first node of the document, not necessarily the root element. If
            ' the text starts with an XML declaration or a comment, that node has no Attributes
            ' and the lookup below fails.
            XMLNode = XMLDocument.FirstChild
        Catch ex As Exception
            Errore = False
            StringaErrore = ex.Message & " (RicercaStringaDaMainXMLObject - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If Not Errore Then

            Try
                ' Attribute names are matched case-sensitively. A missing attribute makes Value
                ' raise, leaving Valore as "" and the result False.
                Valore = XMLNode.Attributes(NomeValore).Value
                Errore = True
            Catch ex As Exception
                StringaErrore = ex.Message
                Valore = ""
            End Try
        Else
            Errore = False
        End If

        ' True only when the attribute was read from the first node.
        Return Errore
    End Function


    ''' <summary>
    ''' Ricarca un GUID all'interno di un blocco XML e restituisce il suo valore alla prima istanza. Se non lo trova o si verifica qualche difficoltà ritorna l'oggetto GUIS NULLO.
    ''' La funzione ritorna il valore True/False se l'informazione è stata trovata
    ''' </summary>
    ''' <param name="MainXMLObject">Parametro contenente il campo XML in cui effettuare la ricerca</param>
    ''' <param name="NomeValore">Nome del valore da cercare</param>
    ''' <param name="Valore">Valore ritornato</param>
    ''' <returns>True se il funzionamento è andato a buon fine, false in qualsiasi caso di errore</returns>
    ''' <remarks></remarks>
    Public Function RicercaGUIDDaMainXMLObject(ByVal MainXMLObject As SqlXml,
                                               ByVal NomeValore As String, ByRef Valore As SqlGuid) As Boolean
        Dim XMLDocument As XmlDocument
        Dim XMLNode As XmlNode = Nothing

        Dim Errore As Boolean = False

        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""

        Dim ValoreLetto As String = ""

        XMLDocument = New XmlDocument
        XMLDocument.XmlResolver = Nothing
        Try
            XMLDocument.LoadXml(MainXMLObject.Value)
            XMLNode = XMLDocument.FirstChild
        Catch ex As Exception
            Errore = False
            StringaErrore = ex.Message & " (RicercaGUIDDaMainXMLObject - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If Not Errore Then
            Try
                ' A missing attribute sets Valore to GUID_NULLO. An empty or blank attribute skips
                ' the parse below and leaves Valore as it was passed in.
                ValoreLetto = XMLNode.Attributes(NomeValore).Value
            Catch ex As Exception
                ValoreLetto = ""
                Valore = GUID_NULLO
            End Try

            If Trim(ValoreLetto) <> "" Then
                Try
                    ' Text that is not a GUID gives GUID_NULLO. The result is True only after this
                    ' constructor succeeds.
                    Valore = New Guid(ValoreLetto)
                    Errore = True
                Catch ex As Exception
                    Valore = GUID_NULLO
                End Try
            End If
        Else
            Errore = False
        End If

        Return Errore
    End Function


    ''' <summary>
    ''' Ricarca un valore Int64 all'interno di un blocco XML e restituisce il suo valore alla prima istanza. Se non lo trova o si verifica qualche difficoltà ritorna 0
    ''' La funzione ritorna il valore True/False se l'informazione è stata trovata
    ''' </summary>
    ''' <param name="MainXMLObject">Parametro contenente il campo XML in cui effettuare la ricerca</param>
    ''' <param name="NomeValore">Nome del valore da cercare</param>
    ''' <param name="Valore">Valore ritornato</param>
    ''' <returns>True se il funzionamento è andato a buon fine, false in qualsiasi caso di errore</returns>
    ''' <remarks></remarks>
    Public Function RicercaInt64DaMainXMLObject(ByVal MainXMLObject As SqlXml,
                                               ByVal NomeValore As String, ByRef Valore As SqlInt64) As Boolean
        Dim XMLDocument As XmlDocument
        Dim XMLNode As XmlNode = Nothing

        Dim Errore As Boolean = False

        Dim pipe As SqlPipe = SqlContext.Pipe
        Dim StringaErrore As String = ""

        XMLDocument = New XmlDocument
        XMLDocument.XmlResolver = Nothing
        Try
            XMLDocument.LoadXml(MainXMLObject.Value)
            XMLNode = XMLDocument.FirstChild
        Catch ex As Exception
            Errore = False
            StringaErrore = ex.Message & " (RicercaInt64DaMainXMLObject - 0001)"
            pipe.Send(StringaErrore.ToString)
        End Try

        If Not Errore Then
            Try
                ' CLng parses with the current culture and rounds fractions to the nearest even
                ' number. With a dot as decimal separator, "2.5" gives 2 and "3.5" gives 4. Text
                ' outside the Int64 range raises, giving 0 and a False result.
                Valore = CLng(XMLNode.Attributes(NomeValore).Value)
                Errore = True
            Catch ex As Exception
                Valore = 0
            End Try
        Else
            Errore = False
        End If

        Return Errore
    End Function


End Module
