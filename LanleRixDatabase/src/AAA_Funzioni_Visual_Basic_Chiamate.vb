Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlTypes

Module AAA_Funzioni_Visual_Basic_Chiamate

    ''' <summary>Mi Ritorna lo Status Corrente della Chiamata Fornita.
    ''' <para>Potrebbe non esistere, in questo caso mi ritorna il valore predefinito di StatusChiamata</para>
    ''' </summary>
    Public Function LeggiStatoChiamata(ByVal ConnessioneSQLCorrente As SqlClient.SqlConnection, _
                              ByVal SIDOrganizzazione As System.Guid, _
                              ByVal SIDTipoChiamata As Sqltypes.SqlGuid, _
                              ByVal AnnoRiferimento As Short, _
                              ByVal NumeroChiamata As Integer) As StatusChiamata

        Dim MySPPipe As SqlPipe
        Dim MyComando As SqlCommand
        Dim MyDataReader As SqlDataReader
        Dim StringaSQL As String
        Dim StringaDiErrore As String

        Dim IsErrore As Boolean

        MySPPipe = SqlContext.Pipe

        MyComando = Nothing
        MyDataReader = Nothing

        StringaSQL = ""
        StringaDiErrore = ""

        IsErrore = False

        StringaSQL = "select dbo.FNTicketStatus("
        StringaSQL = StringaSQL & "@SIDOrganizzazione,"
        StringaSQL = StringaSQL & "@SIDTipoChiamata,"
        StringaSQL = StringaSQL & "@AnnoRiferimento,"
        StringaSQL = StringaSQL & "@NumeroChiamata)"

        MyComando = New SqlCommand(StringaSQL, ConnessioneSQLCorrente)
        MyComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        MyComando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata)
        MyComando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
        MyComando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

        Try
            ' On a failure here the message goes to the client through the pipe, and the error is
            ' then passed on to the caller.
            MyDataReader = MyComando.ExecuteReader()
        Catch ErroreEsecuzioneOperazione As Exception
            'se opero con una transazione ricordarsi di fare il rollback della 
            'transazione corrente.
            IsErrore = True      'imposto il flag per l'uscita anticipata dal ciclo 
            StringaDiErrore = ErroreEsecuzioneOperazione.Message & " (LeggiStatoChiamata - 0001)"
            MySPPipe.Send(StringaDiErrore.ToString())
            Throw
        End Try

        If IsErrore = False Then
            With MyDataReader
                If .HasRows() Then
                    While .Read()
                        ' GetByte needs a tinyint result and throws if FNTicketStatus returns
                        ' NULL. If several rows came back, the last one would win.
                        LeggiStatoChiamata = .GetByte(0)
                    End While
                End If
                .Close()
            End With

        End If

        ' With no row, the return variable still holds the default of
        ' StatusChiamata.
        Return LeggiStatoChiamata

    End Function

    ''' <summary>Mi ritorna VERO se esiste un periodo di copertura per il giorno fornito come parametro
    ''' <para>Il giorno corrente viene ricavato dalla data fornita come parametro.</para>
    ''' <para>N.B.: Le orari dei periodi di copertura devono essere ordinati in modo crescente!!!!!!</para>
    ''' </summary>
    Public Function HaUnPeriodoDiCoperturaNelGiorno(ByRef TabellaPeriodi As RecordPeriodoDiCopertura(), ByVal DataCorrente As Date) As Boolean

        Dim GiornoTestato As GiorniSettimana
        Dim GiornoOdierno As DayOfWeek
        Dim Contatore As Integer

        HaUnPeriodoDiCoperturaNelGiorno = False

        GiornoOdierno = DataCorrente.DayOfWeek

        ' DayOfWeek and GiorniSettimana are separate enumerations, so the day is translated before
        ' comparing it with the table.
        Select Case GiornoOdierno
            Case DayOfWeek.Monday : GiornoTestato = GiorniSettimana.LUNEDI
            Case DayOfWeek.Tuesday : GiornoTestato = GiorniSettimana.MARTEDI
            Case DayOfWeek.Wednesday : GiornoTestato = GiorniSettimana.MERCOLEDI
            Case DayOfWeek.Thursday : GiornoTestato = GiorniSettimana.GIOVEDI
            Case DayOfWeek.Friday : GiornoTestato = GiorniSettimana.VENERDI
            Case DayOfWeek.Saturday : GiornoTestato = GiorniSettimana.SABATO
            Case DayOfWeek.Sunday : GiornoTestato = GiorniSettimana.DOMENICA
        End Select

        ' Only the weekday is compared and the times in the periods are not read here. An empty
        ' table gives False, and a Nothing table throws on Length.
        For Contatore = 0 To (TabellaPeriodi.Length - 1)

            If TabellaPeriodi(Contatore).GiornoSettimana = GiornoTestato Then
                HaUnPeriodoDiCoperturaNelGiorno = True
                Exit For

            End If

        Next


    End Function

    ''' <summary>Mi "espande" la stringa che mi è stata passata.
    ''' <para>Esempio: voi mi avete passato "ciao mondo..sapessi dire di no %UltimaNotaInserita% perche' il lavoro non e' andato bene. Arrivederci da %DescrizioneUtenteInserimentoUltimaNota%"
    ''' io mi salvo tutto quello che c'è prima del marker %UltimaNotaInserita%. Poi mi analizzo il macker %UltimaNotaInserita% e oreventuale marker %DescrizioneUtenteInserimentoUltimaNota%</para>
    ''' <para>Al marker %UltimaNotaInserita% assegno lo "StringaUltimaNota"."</para>
    ''' <para>Al marker %DescrizioneUtenteInserimentoUltimaNota% assegno lo "StringaOperatoreInserimentoNota"."</para>
    ''' <para>Quando appare un marker sconosciuto lo lascio invariato.</para>
    ''' </summary>
    Public Function EspandiStringaChiamataUltimaNota(ByVal StringaUltimaNota As String, ByVal StringaOperatoreInserimentoNota As String, ByVal StringaMailDaEspandere As String) As String

        Dim Contatore As Integer
        Dim IndiceInizioPossibileMarker As Integer
        Dim IndiceFinePossibileMarker As Integer
        Dim TestoEspanso As String
        Dim PossibileMarker As String
        Dim ValoreSostituzione As String
        Dim VadoEspandoIlPossibileMarker As Boolean

        EspandiStringaChiamataUltimaNota = ""

        Contatore = 0
        TestoEspanso = ""
        PossibileMarker = ""
        ValoreSostituzione = ""
        VadoEspandoIlPossibileMarker = False

        'OK, partiamo...
        For Contatore = 1 To Len(StringaMailDaEspandere)
            If Mid$(StringaMailDaEspandere, Contatore, 1) = "%" Then
                'questo carattere è un check
                IndiceFinePossibileMarker = Contatore

                ' Only the first % copies the plain text before it. Later plain text is added
                ' piece by piece below.
                If IndiceInizioPossibileMarker = 0 Then
                    'l'indice è vergine
                    IndiceInizioPossibileMarker = Contatore

                    'salvo la parte di stringa... nella mia stringa TestoEspanso
                    TestoEspanso = Left$(StringaMailDaEspandere, (Contatore - 1))

                End If

                ' The candidate runs from the start index to this % inclusive and is compared in
                ' upper case, so markers match regardless of case. Example: "Note:
                ' %UltimaNotaInserita% by %DescrizioneUtenteInserimentoUltimaNota%" with "N" and
                ' "Op" gives "Note: N by Op".
                If IndiceInizioPossibileMarker < IndiceFinePossibileMarker Then
                    'Ho il mio possibile marker

                    PossibileMarker = UCase(Mid$(StringaMailDaEspandere, IndiceInizioPossibileMarker, (IndiceFinePossibileMarker - IndiceInizioPossibileMarker + 1)))

                    VadoEspandoIlPossibileMarker = True

                    Select Case PossibileMarker
                        Case UCase("%UltimaNotaInserita%")
                            ValoreSostituzione = StringaUltimaNota
                            ' This skips past the closing %, so the next candidate begins with the
                            ' plain text that follows, and the Case Else branch copies that text
                            ' out.
                            IndiceInizioPossibileMarker = (IndiceFinePossibileMarker + 1)
                        Case UCase("%DescrizioneUtenteInserimentoUltimaNota%")
                            ValoreSostituzione = StringaOperatoreInserimentoNota
                            IndiceInizioPossibileMarker = (IndiceFinePossibileMarker + 1)
                        Case Else
                            'Non è un marker conosciuto, me lo salvo a mano e reimposto gli indici
                            ValoreSostituzione = Mid$(StringaMailDaEspandere, IndiceInizioPossibileMarker, (IndiceFinePossibileMarker - IndiceInizioPossibileMarker))
                            TestoEspanso = TestoEspanso & ValoreSostituzione
                            ' The closing % becomes the opening of the next candidate. An unknown
                            ' "%X%" is copied as "%X", and its last % stays in play.
                            IndiceInizioPossibileMarker = IndiceFinePossibileMarker
                            VadoEspandoIlPossibileMarker = False
                    End Select

                    If VadoEspandoIlPossibileMarker = True Then
                        TestoEspanso = TestoEspanso & ValoreSostituzione
                    End If

                End If

            End If

        Next

        ' This appends everything from the start index to the end. With no % the index is 0 and
        ' Right gets Len+1, which returns the whole string. After a marker at the very end it gets
        ' 0 and adds nothing.
        TestoEspanso = TestoEspanso & Microsoft.VisualBasic.Right$(StringaMailDaEspandere, Len(StringaMailDaEspandere) - (IndiceInizioPossibileMarker - 1))

        Return TestoEspanso

    End Function

    ''' <summary>Mi cerca uno specifico marker "StringaMarker" nella stringa che mi è stata passata in "StringaDaRisolvere" e lo sostituisce con "StringaValore"
    ''' </summary>
    Public Function StringaRisolviMarker(ByVal StringaDaRisolvere As String, ByVal StringaMarker As String, ByVal StringaValore As String) As String
        Dim ContatoreCiclo As Integer
        Dim LunghezzaStringaMarker As Object
        Dim PresuntoMarker As String
        Dim SostituzioneRicorsiva As String
        Dim StringaDaRestituire As String
        Dim RestoSubString As String

        StringaDaRestituire = ""
        ContatoreCiclo = 0
        LunghezzaStringaMarker = Len(StringaMarker)
        PresuntoMarker = ""
        RestoSubString = ""

        If Len(StringaDaRisolvere) < LunghezzaStringaMarker Then
            'Non posso risolvere niente perchè il Marker è più
            'largo della stringa da cercare.
            StringaDaRestituire = StringaDaRisolvere
        Else

            For ContatoreCiclo = 1 To Len(StringaDaRisolvere)

                ' Only a position holding % is tested, so a marker that does not start with % is
                ' never found.
                If Mid$(StringaDaRisolvere, ContatoreCiclo, 1) = "%" Then
                    'Il seguente carattere è un check

                    PresuntoMarker = UCase(Mid$(StringaDaRisolvere, ContatoreCiclo, LunghezzaStringaMarker))

                    If PresuntoMarker = UCase(StringaMarker) Then
                        ' Questo è il marker

                        RestoSubString = Right$(StringaDaRisolvere, Len(StringaDaRisolvere) - (Len(StringaDaRestituire) + LunghezzaStringaMarker))

                        ' Only the rest is resolved recursively, so the inserted value is never
                        ' scanned again, and each occurrence adds one level of recursion. The
                        ' example ends as "a 1 b 1".
                        StringaDaRestituire = StringaDaRestituire & StringaValore & StringaRisolviMarker(RestoSubString, StringaMarker, StringaValore)

                        Exit For
                    Else
                        StringaDaRestituire = StringaDaRestituire & Mid$(StringaDaRisolvere, ContatoreCiclo, 1)
                    End If

                Else
                    StringaDaRestituire = StringaDaRestituire & Mid$(StringaDaRisolvere, ContatoreCiclo, 1)
                End If
            Next

            End If

        Return StringaDaRestituire

    End Function

End Module
