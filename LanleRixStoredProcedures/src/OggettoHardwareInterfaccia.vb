''' <summary>
''' Oggetto che e' uno degli elementi di una collezione di oggetti che rappresentano gia interfacce di rete
''' </summary>
Public Class OggettoHardwareInterfacciaIndirizzoIP
    ''' <summary>
    ''' The address text is stored as passed, with no trimming or format check; a Nothing argument
    ''' becomes "".
    ''' </summary>
    Private IndirizzoIP_internal As String
    Public Sub New(ByVal Indirizzo As String)
        If Indirizzo IsNot Nothing Then
            Me.IndirizzoIP_internal = Indirizzo
        Else
            Me.IndirizzoIP_internal = ""
        End If

    End Sub

    Public ReadOnly Property IndirizzoIP() As String
        Get
            Return IndirizzoIP_internal
        End Get
    End Property
End Class

''' <summary>
''' Oggetto che rappresenta una generica interfaccia di rete
''' </summary>
Public Class OggettoHardwareInterfaccia

    Private Descrizione_internal As String
    Private MACAddress_internal As String
    Private ListaIndirizziIP_internal As New List(Of OggettoHardwareInterfacciaIndirizzoIP)
    ''' <summary>
    ''' This holds the pieces of the constructor's comma split. It stays Nothing when the address
    ''' list argument is Nothing or blank.
    ''' </summary>
    Private ArrayIndirizzi_internal() As String

    Public Sub New(ByVal Descrizione As String, ByVal MACAddress As String, ByVal ListaIndirizziIP As String)

        If Descrizione IsNot Nothing Then
            Me.Descrizione_internal = Descrizione.Trim
        Else
            Me.Descrizione_internal = ""
        End If

        If MACAddress IsNot Nothing Then
            Me.MACAddress_internal = MACAddress.Trim
        Else
            Me.MACAddress_internal = ""
        End If

        ' The list is split on commas, and only non-blank pieces are kept, each trimmed. For
        ' example, "a, ,b " yields two entries, "a" and "b".
        If (ListaIndirizziIP IsNot Nothing) Then
            If (ListaIndirizziIP.Trim <> "") Then

                Me.ArrayIndirizzi_internal = Split(ListaIndirizziIP, ",")
                For i = 0 To Me.ArrayIndirizzi_internal.GetLength(0) - 1
                    If (Me.ArrayIndirizzi_internal(i).Trim <> "") Then
                        Dim IPAddress As New OggettoHardwareInterfacciaIndirizzoIP(Me.ArrayIndirizzi_internal(i).Trim)
                        Me.ListaIndirizziIP_internal.Add(IPAddress)
                    End If
                Next

            End If
        End If

    End Sub

    Public ReadOnly Property Description() As String
        Get
            Return Me.Descrizione_internal
        End Get
    End Property

    Public ReadOnly Property MACAddress() As String
        Get
            Return Me.MACAddress_internal
        End Get
    End Property

    ''' <summary>
    ''' The live internal list is returned, so changes a caller makes to it alter this object's
    ''' addresses.
    ''' </summary>
    Public ReadOnly Property ListaIndirizziIP() As List(Of OggettoHardwareInterfacciaIndirizzoIP)
        Get
            Return Me.ListaIndirizziIP_internal
        End Get
    End Property

    ''' <summary>
    ''' Unlike the constructor, this adds the value without trimming it or skipping blanks, and a
    ''' Nothing value becomes an empty entry.
    ''' </summary>
    Public Sub AddIPAddress(ByVal IndirizzoIP As String)
        Dim IPAddress As New OggettoHardwareInterfacciaIndirizzoIP(IndirizzoIP)
        Me.ListaIndirizziIP_internal.Add(IPAddress)
    End Sub

End Class
