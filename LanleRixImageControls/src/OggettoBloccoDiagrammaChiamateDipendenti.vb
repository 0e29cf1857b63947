Imports Microsoft.Msagl
Imports Microsoft.Msagl.Drawing
Imports LanleRix.StoredProcedures

''' <summary>
''' Describes one diagram block for a ticket: its key, label, shape and colours by status.
''' </summary>
Public Class OggettoBloccoDiagrammaChiamateDipendenti
    ''' <summary>
    ''' Stays Nothing until set. DescrizioneFormattata then returns "", since Len(Nothing) is 0.
    ''' </summary>
    Dim DescrizioneBlocco_internal As String
    Public Readonly Property CodiceUnivoco() As String
        Get
            Return CodiceUnivoco_internal
        End Get

    End Property
    Dim CodiceUnivoco_internal As String = ""
    Dim TipoBlocco_internal As TipoBloccoDiagrammaChiamateDipendenti
    Dim Status_internal As StatusChiamata

    Public Sub New(Chiamata As OggettoChiamata350, Tipo As TipoBloccoDiagrammaChiamateDipendenti)
        ' Key is SIDTipoChiamata-AnnoRiferimento-NumeroChiamata, e.g. 3, 5 and 17 give "3-5-17".
        ' Tickets sharing all three fields get the same key.
        CodiceUnivoco_internal = Chiamata.SIDTipoChiamata.ToString & "-" & Chiamata.AnnoRiferimento & "-" & Chiamata.NumeroChiamata
        TipoBlocco_internal = Tipo
        ' Status is read once here, so later ticket changes do not reach the colours.
        Status_internal = Chiamata.StatoChiamata
    End Sub
    Public ReadOnly Property Tipo() As TipoBloccoDiagrammaChiamateDipendenti
        Get
            Return TipoBlocco_internal
        End Get

    End Property
    Public Property Descrizione() As String
        Get
            Return DescrizioneBlocco_internal
        End Get
        Set(ByVal value As String)
            DescrizioneBlocco_internal = value

        End Set
    End Property
    Public ReadOnly Property DescrizioneFormattata() As String
        Get
            Return StringaCompattata(DescrizioneBlocco_internal)
        End Get
    End Property
    Public ReadOnly Property TipoBlocco() As Shape
        Get
            ' Any type not listed falls through and returns the default Shape value.
            Select Case TipoBlocco_internal
                Case TipoBloccoDiagrammaChiamateDipendenti.INIZIO
                    Return Shape.Circle
                Case TipoBloccoDiagrammaChiamateDipendenti.CHIAMATA_PRINCIPALE
                    Return Shape.Box
                Case TipoBloccoDiagrammaChiamateDipendenti.CHIAMATA_DIPENDENTE
                    Return Shape.Box
            End Select
        End Get
    End Property
    Public ReadOnly Property ColoreTesto() As Color
        Get
            ' Any status not listed returns the default Color value. The text, background and
            ' border tables list the same statuses and must be extended together.
            Select Case Status_internal
                Case StatusChiamata.Aperta
                    Return Drawing.Color.White
                ' Statuses of another version that StatusChiamata lacks stay as comments:
                'Case StatusChiamata.AssegnataAzienda
                '    Return Drawing.Color.White
                'Case StatusChiamata.InAssistenza
                '    Return Drawing.Color.Blue
                'Case StatusChiamata.InAttesaSviluppi
                '    Return Drawing.Color.Blue
                'Case StatusChiamata.InLavorazioneSviluppi
                '    Return Drawing.Color.Blue
                Case StatusChiamata.APERTA_ASSEGNATA
                    Return Drawing.Color.White
                'Case StatusChiamata.Schedulata
                '    Return Drawing.Color.White
                'Case StatusChiamata.InAttesaEsecuzione
                '    Return Drawing.Color.Gray
                'Case StatusChiamata.InCollaudo
                '    Return Drawing.Color.Black
                'Case StatusChiamata.RilascioSviluppi
                '    Return Drawing.Color.Black
                'Case StatusChiamata.SIL_PARAM
                '    Return Drawing.Color.Black
                'Case StatusChiamata.SilCli
                '    Return Drawing.Color.Black
                'Case StatusChiamata.SilAzi
                '    Return Drawing.Color.Black
            End Select
        End Get
    End Property
    Public ReadOnly Property ColoreSfondo() As Color
        Get
            ' Red for open or assigned, azure for assistance and development, grays for waiting,
            ' testing and release.
            Select Case Status_internal
                Case StatusChiamata.Aperta
                    Return Drawing.Color.Red
                ' Statuses of another version that StatusChiamata lacks stay as comments:
                'Case StatusChiamata.AssegnataAzienda
                '    Return Drawing.Color.Red
                'Case StatusChiamata.InAssistenza
                '    Return Drawing.Color.Azure
                'Case StatusChiamata.InAttesaSviluppi
                '    Return Drawing.Color.Azure
                'Case StatusChiamata.InLavorazioneSviluppi
                '    Return Drawing.Color.Azure
                Case StatusChiamata.APERTA_ASSEGNATA
                    Return Drawing.Color.Red
                'Case StatusChiamata.Schedulata
                '    Return Drawing.Color.Red
                'Case StatusChiamata.InAttesaEsecuzione
                '    Return Drawing.Color.LightGray
                'Case StatusChiamata.InCollaudo
                '    Return Drawing.Color.Gray
                'Case StatusChiamata.RilascioSviluppi
                '    Return Drawing.Color.Gray
                'Case StatusChiamata.SIL_PARAM
                '    Return Drawing.Color.Gray
                'Case StatusChiamata.SilCli
                '    Return Drawing.Color.Gray
                'Case StatusChiamata.SilAzi
                '    Return Drawing.Color.Gray
            End Select
        End Get
    End Property
    Public ReadOnly Property ColoreBordo() As Color
        Get
            ' White except Aperta and InAttesaEsecuzione, where the border matches the background.
            Select Case Status_internal
                Case StatusChiamata.Aperta
                    Return Drawing.Color.Red
                ' Statuses of another version that StatusChiamata lacks stay as comments:
                'Case StatusChiamata.AssegnataAzienda
                '    Return Drawing.Color.White
                'Case StatusChiamata.InAssistenza
                '    Return Drawing.Color.White
                'Case StatusChiamata.InAttesaSviluppi
                '    Return Drawing.Color.White
                'Case StatusChiamata.InLavorazioneSviluppi
                '    Return Drawing.Color.White
                Case StatusChiamata.APERTA_ASSEGNATA
                    Return Drawing.Color.White
                'Case StatusChiamata.Schedulata
                '    Return Drawing.Color.White
                'Case StatusChiamata.InAttesaEsecuzione
                '    Return Drawing.Color.LightGray
                'Case StatusChiamata.InCollaudo
                '    Return Drawing.Color.White
                'Case StatusChiamata.RilascioSviluppi
                '    Return Drawing.Color.White
                'Case StatusChiamata.SIL_PARAM
                '    Return Drawing.Color.White
                'Case StatusChiamata.SilCli
                '    Return Drawing.Color.White
                'Case StatusChiamata.SilAzi
                '    Return Drawing.Color.White
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Breaks lines only at spaces. After more than 20 characters since the last break, the next
    ''' space becomes vbNewLine and is dropped. Longer words are never split: a 25-letter word, a
    ''' space, then "BB" gives the word, a line break, then "BB".
    ''' </summary>
    Function StringaCompattata(ByVal stringa As String) As String
        Dim StringaFormattata As String = ""
        Dim CarattereCorrente As Integer
        Dim ContatoreCaratteri As Integer = 0
        Dim Carattere As String = ""
        For CarattereCorrente = 1 To Len(stringa)
            Carattere = Mid(stringa, CarattereCorrente, 1)
            ContatoreCaratteri = ContatoreCaratteri + 1
            If ContatoreCaratteri > 20 Then
                If Carattere = " " Then
                    ContatoreCaratteri = 0
                    StringaFormattata = StringaFormattata + vbNewLine
                Else
                    StringaFormattata = StringaFormattata & Carattere
                End If
            Else
                StringaFormattata = StringaFormattata & Carattere
            End If

        Next
        Return StringaFormattata
    End Function

End Class
