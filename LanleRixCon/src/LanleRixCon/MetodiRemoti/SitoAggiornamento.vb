' Stores an IPv4 site as eight byte fields plus a description, and converts it between three text
' forms. ToString writes the bytes as zero-padded three-digit fields followed by the description.
' The string constructor reads that same layout back, so New(x.ToString()) rebuilds the same
' values. ChiaveStringa gives only the 24-digit part, without the description. Stringa and
' StringaEstesa give a readable dotted address with a prefix-length suffix looked up from the mask
' bytes.
Namespace LanleRixCon.MetodiRemoti
''' <summary>
''' A network site: IPv4 address and subnet mask held as four bytes each, plus a free-text
''' description.
''' </summary>
<Serializable>
Public Class SitoAggiornamento
  ''' <summary>
  ''' Address octets in dotted order, with Ip1 as the leftmost.
  ''' </summary>
  Public Ip1 As Byte
  Public Ip2 As Byte
  Public Ip3 As Byte
  Public Ip4 As Byte
  ''' <summary>
  ''' Mask octets, also in dotted order; Stringa reads them only to pick the prefix suffix.
  ''' </summary>
  Public Sm1 As Byte
  Public Sm2 As Byte
  Public Sm3 As Byte
  Public Sm4 As Byte

  Public Descrizione As String

  Sub New()
    Ip1 = 0
    Ip2 = 0
    Ip3 = 0
    Ip4 = 0
    Sm1 = 0
    Sm2 = 0
    Sm3 = 0
    Sm4 = 0
    Descrizione = ""
  End Sub

  ''' <summary>
  ''' Parses the fixed-width form that ToString produces: eight 3-digit fields (24 characters), then
  ''' the description.
  ''' </summary>
  Sub New(ByVal StringaSito As String)
    ' A string shorter than 24 characters gives an all-zero site with an empty description.
    If Len(StringaSito) < 24 Then
      Ip1 = 0
      Ip2 = 0
      Ip3 = 0
      Ip4 = 0
      Sm1 = 0
      Sm2 = 0
      Sm3 = 0
      Sm4 = 0
      Descrizione = ""
      Exit Sub
    End If
    ' Val reads each 3-character slice as a number and gives 0 for non-numeric text; CByte then
    ' raises an overflow for any value above 255, such as a field of 999.
    Ip1 = CByte(Val(Left(StringaSito, 3)))
    Ip2 = CByte(Val(Mid(StringaSito, 4, 3)))
    Ip3 = CByte(Val(Mid(StringaSito, 7, 3)))
    Ip4 = CByte(Val(Mid(StringaSito, 10, 3)))
    Sm1 = CByte(Val(Mid(StringaSito, 13, 3)))
    Sm2 = CByte(Val(Mid(StringaSito, 16, 3)))
    Sm3 = CByte(Val(Mid(StringaSito, 19, 3)))
    Sm4 = CByte(Val(Mid(StringaSito, 22, 3)))
    ' Everything after position 24 is the description; a string of exactly 24 characters leaves it
    ' empty.
    Descrizione = Microsoft.VisualBasic.Right(StringaSito, Len(StringaSito) - 24)
  End Sub

  Public Function ChiaveStringa() As String
    ' The same 24-character key as ToString, but without the description.
    ChiaveStringa = Microsoft.VisualBasic.Right("000" & Ip1, 3) & Microsoft.VisualBasic.Right("000" & Ip2, 3) & Microsoft.VisualBasic.Right("000" & Ip3, 3) & Microsoft.VisualBasic.Right("000" & Ip4, 3) & Microsoft.VisualBasic.Right("000" & Sm1, 3) & Microsoft.VisualBasic.Right("000" & Sm2, 3) & Microsoft.VisualBasic.Right("000" & Sm3, 3) & Microsoft.VisualBasic.Right("000" & Sm4, 3)
  End Function

  Public Overrides Function ToString() As String
    ' Right("000" & value, 3) pads each byte to three digits, so 10 becomes 00010 and then 010.
    ' Every byte therefore takes exactly three characters, which keeps the constructor's fixed
    ' offsets aligned.
    ToString = Microsoft.VisualBasic.Right("000" & Ip1, 3) & Microsoft.VisualBasic.Right("000" & Ip2, 3) & Microsoft.VisualBasic.Right("000" & Ip3, 3) & Microsoft.VisualBasic.Right("000" & Ip4, 3) & Microsoft.VisualBasic.Right("000" & Sm1, 3) & Microsoft.VisualBasic.Right("000" & Sm2, 3) & Microsoft.VisualBasic.Right("000" & Sm3, 3) & Microsoft.VisualBasic.Right("000" & Sm4, 3) & Descrizione
  End Function

  Public Function Stringa() As String
    Dim st_mask As String = ""
    Dim st_Ip As String = ""

    st_Ip = Ip1 & "." & Ip2 & "." & Ip3 & "." & Ip4
    Select Case Sm1
      Case 255
        Select Case Sm2
          Case 0
            st_mask = "/8"
          Case 128
            st_mask = "/9"
          Case 192
            st_mask = "/10"
          Case 224
            st_mask = "/11"
          Case 240
            st_mask = "/12"
          Case 248
            st_mask = "/13"
          Case 252
            st_mask = "/14"
          Case 254
            st_mask = "/15"
          Case 255
            Select Case Sm3
              Case 0
                st_mask = "/16"
              Case 128
                st_mask = "/17"
              Case 192
                st_mask = "/18"
              Case 224
                st_mask = "/19"
              Case 240
                st_mask = "/20"
              Case 248
                st_mask = "/21"
              Case 252
                st_mask = "/22"
              Case 254
                st_mask = "/23"
              Case 255
                Select Case Sm4
                  Case 0
                    st_mask = "/24"
                  Case 128
                    st_mask = "/25"
                  Case 192
                    st_mask = "/26"
                  Case 224
                    st_mask = "/27"
                  Case 240
                    st_mask = "/28"
                  Case 248
                    st_mask = "/29"
                  Case 252
                    st_mask = "/30"
                End Select
            End Select
        End Select
    End Select
    Stringa = st_Ip & st_mask
  End Function

  Public Function StringaEstesa() As String
    ' The space is always added, so an empty description leaves a trailing space.
    StringaEstesa = Stringa() & " " & Descrizione
  End Function
End Class

End Namespace
