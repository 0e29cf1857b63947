' Paints rectangles pixel by pixel onto a bitmap and passes the add and remove document buttons
' through to the station's document list. The drawing routine changes the bitmap in place, so
' callers see the result in the image they passed in. The add handler reads the control's stored
' server name, database, timeout, organization and station identifiers, so those must be set
' before a user clicks add. The station identifier is also exposed read-only.
Imports LanleRix.ModuliComuni.ElencoDocumenti
Imports System.Drawing.Drawing2D
Imports LanleRix.ModuliComuni

Partial Public Class ModificaPostazione302
    Inherits System.Windows.Forms.UserControl

#Region "Variabili Private"

    '##########################################################################################################################
    '#Variabili Che Mi Servono Per Gestire La Diagramamtura Quando Il Control Viene Ridimensionato
    '##########################################################################################################################
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, _
        ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)

        ' Corners may come in either order: each axis is walked from its smaller to its larger
        ' value, so (5,3)-(2,1) fills the same pixels as (2,1)-(5,3). Equal coordinates fall into
        ' the Else branches and give a single row or column, all drawn in the border colour.
        Dim x As Long ' contatore per le x
        Dim y As Long ' contatore per le y

        '###############################################################
        '#Ciclo Esterno Per Le Righe
        '###############################################################
        If y1 < y2 Then
            For y = y1 To y2
                '###############################################################
                '#Cliclo Interno Per L'iscrizine Dei Pixel
                '###############################################################
                If x1 < x2 Then
                    For x = x1 To x2
                        ' A pixel is border when it lies on the first or last column or row; for
                        ' example x1=2, y1=1, x2=5, y2=3 covers 12 pixels, and only (3,2) and
                        ' (4,2) get the interior colour.
                        If x = x1 Or x = x2 Then
                            ' SetPixel throws if a coordinate lies outside the bitmap, and CInt
                            ' throws for values beyond the Integer range, so both corners must
                            ' stay inside the image.
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If
                    Next
                Else
                    For x = x2 To x1
                        If x = x1 Or x = x2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            For y = y2 To y1
                '###############################################################
                '#Cliclo Interno Per L'iscrizine Dei Pixel
                '###############################################################
                If x1 < x2 Then
                    For x = x1 To x2
                        If x = x1 Or x = x2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If
                    Next
                Else
                    For x = x2 To x1
                        If x = x1 Or x = x2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        ElseIf y = y1 Or y = y2 Then
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(x), CInt(y), ColoreInterno)
                        End If
                    Next
                End If
            Next
        End If

    End Sub
#End Region

    Private Sub ButtonAggiungiDocumentoAPostazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAPostazione.Click
        ' Hands the list control the stored connection settings and identifiers so it can attach a
        ' new document to this organization's station.
        ElencoDocumentiPostazione.AggiungiDocumentoAPostazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDPostazione_internal)
    End Sub

    Private Sub ButtonEliminaDocumentoDaPostazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaPostazione.Click
        ' Removal works on whichever document is currently selected in the list, so no identifiers
        ' are passed here.
        ElencoDocumentiPostazione.EliminaDocumentoSelezionatoDaPostazione()
    End Sub


    Public ReadOnly Property SIDPostazione(
    ) As System.Guid
        Get
            ' Returns the stored station identifier, the same value the add handler passes to the
            ' document list.
            Return SIDPostazione_internal
        End Get
    End Property

    Public Delegate Sub ValoriDaModificareEventHandler()
    Public Delegate Sub ValoriModificatiAbbandonatiEventHandler()

End Class
