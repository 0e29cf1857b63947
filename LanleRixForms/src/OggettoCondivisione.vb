''' <summary>
''' Holds share records, each a station GUID with the operator and date of the operation, fixed at
''' construction and read-only afterwards. OggettoListaCondivisioni collects these records in a
''' list, removes them by GUID, and serializes them to a ShareList XML element that carries only
''' each GUID.
''' </summary>
Public Class OggettoCondivisione
    Private SIDPostazione_internal As System.Guid

    Public Sub New(ByVal SIDPostazione As System.Guid, ByVal Operatore As String, ByVal DataOperazione As DateTime)
        Me.SIDPostazione_internal = SIDPostazione
        Me.Operatore_internal = Operatore
        Me.DataOperazione_internal = DataOperazione
    End Sub
    Public ReadOnly Property SIDPostazione() As Guid
        Get
            Return SIDPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' The field initializer runs before the constructor body, so the constructor's value always
    ''' replaces this empty string, even when it passes Nothing.
    ''' </summary>
    Private Operatore_internal As String = ""
    Public ReadOnly Property Operatore() As String
        Get
            Return Operatore_internal
        End Get
    End Property

    Private DataOperazione_internal As DateTime
    Public ReadOnly Property DataOperazione() As DateTime
        Get
            Return DataOperazione_internal
        End Get
    End Property
End Class

Public Class OggettoListaCondivisioni


    Private ListaOggettiCondivisione_internal As New List(Of Forms.OggettoCondivisione)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' No duplicate check: the same record or GUID can be added repeatedly.
    ''' </summary>
    Public Sub AggiungiCondivisione(ByRef OggettoCondivisione As Forms.OggettoCondivisione)
        ListaOggettiCondivisione_internal.Add(OggettoCondivisione)
    End Sub

    ''' <summary>
    ''' Only the first matching record is removed. Returning right after Remove avoids the exception
    ''' that continuing the enumeration of a modified list would raise. If nothing matches, nothing
    ''' happens.
    ''' </summary>
    Public Sub RimuoviCondivisione(ByVal SIDPostazione As System.Guid)
        For Each OggettoCondivisione As OggettoCondivisione In ListaOggettiCondivisione_internal
            If OggettoCondivisione.SIDPostazione = SIDPostazione Then
                ListaOggettiCondivisione_internal.Remove(OggettoCondivisione)
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the internal list itself, so callers' changes affect this object.
    ''' </summary>
    Public ReadOnly Property ListaCondivisioni() As List(Of Forms.OggettoCondivisione)
        Get
            Return ListaOggettiCondivisione_internal
        End Get
    End Property

    ''' <summary>
    ''' Operator and date are not written. An empty list yields an empty ShareList element.
    ''' </summary>
    Public Function ToXElement() As XElement
        Dim Xml As XElement = <ShareList>
                                  </ShareList>
        For Each OggettoCondivisione As OggettoCondivisione In Me.ListaOggettiCondivisione_internal
            Dim ShareElement As XElement = <Share SIDPostazione=<%= OggettoCondivisione.SIDPostazione %>/>
            Xml.Add(ShareElement)
        Next
        Return Xml
    End Function

End Class
