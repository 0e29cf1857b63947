' Holds one block of a diagram: a numeric code kept as text, a block type and a description. It
' translates the type into the MSAGL node shape and the text and fill colours used to draw it.
' Fields are set only by the constructor, and each property derives its value on every read.
' DescrizioneFormattata runs the description through StringaCompattata to wrap it into short lines
' for the node label.
Imports Microsoft.Msagl.Drawing

Public Class OggettoBloccoDiagrammaPianoOperativo
    Private CodiceOperazione_internal As String = ""
    Private DescrizioneBlocco_internal As String = ""
    Private TipoBlocco_internal As TipoBloccoDiagrammaPianoOperativo

    Sub New(ByVal Codice As String, ByVal Tipo As TipoBloccoDiagrammaPianoOperativo, ByVal Descrizione As String)
        CodiceOperazione_internal = Codice
        TipoBlocco_internal = Tipo
        DescrizioneBlocco_internal = Descrizione
    End Sub

    ''' <summary>
    ''' The code is stored as text and converted with CInt on each read, so a non-numeric code
    ''' passed to the constructor fails only here, with an InvalidCastException.
    ''' </summary>
    Public ReadOnly Property Codice() As Integer
        Get
            Return CInt(CodiceOperazione_internal)
        End Get
    End Property

    Public ReadOnly Property Tipo() As TipoBloccoDiagrammaPianoOperativo
        Get
            Return TipoBlocco_internal
        End Get
    End Property

    Public ReadOnly Property Descrizione() As String
        Get
            Return DescrizioneBlocco_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneFormattata() As String
        Get
            Return StringaCompattata(DescrizioneBlocco_internal)
        End Get
    End Property

    ''' <summary>
    ''' INIZIO blocks are drawn as circles and OPERAZIONE blocks as boxes.
    ''' </summary>
    Public ReadOnly Property TipoBlocco() As Shape
        Get
            Dim Tipo As Shape
            Select Case TipoBlocco_internal
                Case TipoBloccoDiagrammaPianoOperativo.INIZIO
                    Tipo = Shape.Circle
                Case TipoBloccoDiagrammaPianoOperativo.OPERAZIONE
                    Tipo = Shape.Box
            End Select
            Return Tipo
        End Get
    End Property

    Public ReadOnly Property ColoreTesto() As Microsoft.Msagl.Drawing.Color
        Get
            Dim Tipo As Microsoft.Msagl.Drawing.Color
            ' Only INIZIO blocks get white text on red; OPERAZIONE and SOLUZIONE share black text
            ' on white.
            Select Case TipoBlocco_internal
                Case TipoBloccoDiagrammaPianoOperativo.INIZIO
                    Tipo = Microsoft.Msagl.Drawing.Color.White
                Case TipoBloccoDiagrammaPianoOperativo.OPERAZIONE
                    Tipo = Microsoft.Msagl.Drawing.Color.Black
                Case TipoBloccoDiagrammaPianoOperativo.SOLUZIONE
                    Tipo = Microsoft.Msagl.Drawing.Color.Black
            End Select
            Return Tipo
        End Get
    End Property

    Public ReadOnly Property ColoreSfondo() As Microsoft.Msagl.Drawing.Color
        Get
            Dim Tipo As Microsoft.Msagl.Drawing.Color
            Select Case TipoBlocco_internal
                Case TipoBloccoDiagrammaPianoOperativo.INIZIO
                    Tipo = Microsoft.Msagl.Drawing.Color.Red
                Case TipoBloccoDiagrammaPianoOperativo.OPERAZIONE
                    Tipo = Microsoft.Msagl.Drawing.Color.White
                Case TipoBloccoDiagrammaPianoOperativo.SOLUZIONE
                    Tipo = Microsoft.Msagl.Drawing.Color.White
            End Select
            Return Tipo
        End Get
    End Property

    ''' <summary>
    ''' Wraps at the first space after 20 characters on a line: that space becomes CrLf and the
    ''' count restarts, so words are never split and a line may run past 20 characters. For
    ''' "abcdefghij abcdefghij abc", the space at position 22 is the first one met with cnt above
    ''' 20, giving "abcdefghij abcdefghij", CrLf, "abc". An empty or Nothing string returns an empty
    ''' string.
    ''' </summary>
    Public Function StringaCompattata(ByVal stringa As String) As String
        Dim i As Integer
        Dim NuovaStringa As String = ""
        Dim cnt As Integer = 0
        Dim C As String = ""

        For i = 1 To Len(stringa)
            C = Mid(stringa, i, 1)
            cnt += 1
            If cnt > 20 Then
                If C = " " Then
                    ' Resetting to 0 makes the next character count as 1 on the new line.
                    cnt = 0
                    NuovaStringa &= vbCrLf
                Else
                    NuovaStringa &= C
                End If
            Else
                NuovaStringa &= C
            End If
        Next i

        Return NuovaStringa

    End Function
End Class
