' Holds a list of documents and serialises it to XML, with helpers that convert byte arrays to and
' from hexadecimal text. OggettoDocumento is a read-only record of one document, wrapping its
' content in a MemoryStream. OggettoListaDocumenti collects these records, removes them by
' SIDDocumento and, in ToXElement, writes each as a Document element whose text is the hex
' produced by ByteToString. StringToBinary and HexToByte do the reverse conversion, accepting an
' optional 0x prefix and either letter case.
Imports System.IO
Imports System.Xml.Linq

Public Class OggettoListaDocumenti
    Private ListaOggettiDocumento_internal As New List(Of OggettoDocumento)

    Public Sub AggiungiDocumento(ByRef OggettoDocumento As OggettoDocumento)
        ListaOggettiDocumento_internal.Add(OggettoDocumento)
    End Sub

    ''' <summary>
    ''' Removes only the first document with a matching SIDDocumento; leaving straight after Remove
    ''' stops the enumeration from continuing over the changed list. No match leaves the list
    ''' unchanged.
    ''' </summary>
    Public Sub RimuoviDocumento(ByVal SIDDocumento As Guid)
        For Each OggettoDocumento As OggettoDocumento In ListaOggettiDocumento_internal
            If OggettoDocumento.SIDDocumento = SIDDocumento Then
                ListaOggettiDocumento_internal.Remove(OggettoDocumento)
                Exit Sub
            End If
        Next
    End Sub

    Public ReadOnly Property ListaDocumenti() As List(Of OggettoDocumento)
        Get
            Return ListaOggettiDocumento_internal
        End Get
    End Property

    Public Function ToXElement() As XElement
        Dim output = New XElement("DocumentList")

        For Each OggettoDocumento In ListaOggettiDocumento_internal
            ' Only IsLink (as 1 or 0), the name and the content bytes are written; SIDDocumento,
            ' Operatore and DataOperazione are not part of the XML.
            Dim oggetto = New XElement("Document", New XAttribute("IsLink", OggettoDocumento.IsLinkNumeric),
                        New XAttribute("DocumentName", OggettoDocumento.NomeDocumento),
                          ByteToString(OggettoDocumento.OggettoDocumento.ToArray())
                        )
            output.Add(oggetto)
        Next

        Return output
    End Function

    Public Function ByteToString(ByVal CampoHex() As Byte) As String
        ' Each byte becomes exactly two lowercase hex digits, so the capacity is twice the byte
        ' count; for example bytes 10 and 255 give "0aff".
        Dim output As New Text.StringBuilder(CampoHex.Length * 2)

        For Each ByteSingolo As Byte In CampoHex
            output.AppendFormat("{0:x2}", ByteSingolo)
        Next

        Return output.ToString
    End Function

    Public Function StringToBinary(ByVal Stringa As String) As Byte()
        Dim Byte_ As Byte()
        Dim Cont_ As Int32
        Dim Hex_ As String
        Dim Serve_ As String

        Serve_ = UCase(Left(Stringa, 2))
        If Serve_ = "0X" Then
            Stringa = Right(Stringa, Len(Stringa) - 2)
        End If

        ' Upper bound of the array: four characters give Int(3/2) = 1, so two bytes; five
        ' characters give three bytes, the last from a single digit. An empty string gives
        ' Int(-0.5) = -1, an empty array, and the loop does not run.
        ReDim Byte_(Int((Len(Stringa) - 1) / 2))

        For Cont_ = 1 To Len(Stringa) Step 2
            Hex_ = Mid(Stringa, Cont_, 2)
            Byte_((Cont_ - 1) / 2) = HexToByte(Hex_)
        Next

        StringToBinary = Byte_
    End Function

    Public Function HexToByte(ByVal StringaHex As String) As Byte
        Dim Cont_ As Int32
        Dim Byte1_ As Byte
        Dim Byte2_ As Byte

        StringaHex = UCase(StringaHex)

        If Left(StringaHex, 2) = "0X" Then StringaHex = Right(StringaHex, Len(StringaHex) - 2)

        Select Case Mid(StringaHex, 1, 1)
            Case "A" : Byte1_ = 10
            Case "B" : Byte1_ = 11
            Case "C" : Byte1_ = 12
            Case "D" : Byte1_ = 13
            Case "E" : Byte1_ = 14
            Case "F" : Byte1_ = 15
            ' Val handles the digits 0 to 9; any other character gives 0.
            Case Else : Byte1_ = Val(Mid(StringaHex, 1, 1))
        End Select

        Select Case Mid(StringaHex, 2, 1)
            Case "A" : Byte2_ = 10
            Case "B" : Byte2_ = 11
            Case "C" : Byte2_ = 12
            Case "D" : Byte2_ = 13
            Case "E" : Byte2_ = 14
            Case "F" : Byte2_ = 15
            Case Else : Byte2_ = Val(Mid(StringaHex, 2, 1))
        End Select

        ' High digit times 16 plus low digit: "3F" gives 3 * 16 + 15 = 63. A one-character input
        ' leaves the low digit empty, so Val yields 0 and "A" gives 160.
        Cont_ = Byte2_ + Byte1_ * 16
        HexToByte = Cont_
    End Function

    Public Function FormattaNumeroStringa(ByVal NumeroStringa As String, ByVal Zeri As Int16) As String
        ' Left-pads with zeros and keeps the rightmost Zeri characters: "42" with Zeri 5 gives
        ' "00042"; a string longer than Zeri loses its leftmost characters.
        Return Right("000000000000000000000" + NumeroStringa, Zeri)
    End Function
End Class

Public Class OggettoDocumento
    Private IsLink_internal As Boolean
    Private SIDDocumento_internal As Guid
    Private NomeDocumento_internal As String
    Private OggettoDocumento_internal As MemoryStream
    Private Operatore_internal As String = ""
    Private DataOperazione_internal As DateTime

    Public Sub New(ByVal IsLink As Boolean, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, ByVal Operatore As String, ByVal DataOperazione As DateTime, ByRef OggettoDocumento As MemoryStream)
        IsLink_internal = IsLink
        SIDDocumento_internal = SIDDocumento
        NomeDocumento_internal = NomeDocumento
        Operatore_internal = Operatore
        DataOperazione_internal = DataOperazione
        OggettoDocumento_internal = OggettoDocumento
    End Sub

    Public ReadOnly Property IsLink() As Boolean
        Get
            Return IsLink_internal
        End Get
    End Property

    Public ReadOnly Property IsLinkNumeric() As Byte
        Get
            If IsLink_internal = True Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property SIDDocumento() As Guid
        Get
            Return SIDDocumento_internal
        End Get
    End Property

    Public ReadOnly Property NomeDocumento() As String
        Get
            Return NomeDocumento_internal
        End Get
    End Property

    Public ReadOnly Property Operatore() As String
        Get
            Return Operatore_internal
        End Get
    End Property

    Public ReadOnly Property DataOperazione() As DateTime
        Get
            Return DataOperazione_internal
        End Get
    End Property

    Public ReadOnly Property OggettoDocumento() As MemoryStream
        Get
            Return OggettoDocumento_internal
        End Get
    End Property

    ''' <summary>
    ''' Length in bytes of the content, 0 when no stream was supplied; ToArray copies the whole
    ''' stream on every read.
    ''' </summary>
    Public ReadOnly Property Lunghezza() As Integer
        Get
            Dim Output As Integer = 0

            If OggettoDocumento_internal IsNot Nothing Then
                Output = OggettoDocumento_internal.ToArray.Length
            End If

            Return Output
        End Get
    End Property
End Class
