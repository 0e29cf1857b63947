''' <summary>
''' Entry for both image controls. Their drawing code reads Text and Image by name, so renaming
''' these properties breaks drawing.
''' </summary>
Public Class ImageControlItem

    'Questa variabile descrive la proprietà interna della classe 
    'chiamata "Immagine"
    Private ImmagineInterna As Image

    'questa procedura ritorna o imposta 
    'il valore della proprietà interna Immagine
    Public Property Image() As Image
        Get
            Return ImmagineInterna
        End Get
        Set(ByVal Valore As Image)
            ImmagineInterna = Valore
        End Set
    End Property

    'Questa variabile descrive la proprietà interna della classe 
    'chiamata "Tag"
    Private TagInterno As Object

    'questa procedura ritorna o imposta 
    'il valore della proprietà interna Tag
    Public Property Tag() As Object
        Get
            Return TagInterno
        End Get
        Set(ByVal Valore As Object)
            TagInterno = Valore
        End Set
    End Property

    'Questa variabile descrive la proprietà interna della classe 
    'chiamata "Testo"
    Private TestoInterno As String

    'questa procedura ritorna o imposta 
    'il valore della proprietà interna Testo
    Public Property Text() As String
        Get
            Return TestoInterno
        End Get
        Set(ByVal Valore As String)
            TestoInterno = Valore
        End Set
    End Property

End Class
