' Stand-in for Microsoft.Web.Administration, the management API of IIS (Internet Information
' Services), which these machines lack. 004's FormSceltaSitoDiInstallazione lists the IIS sites
' and application pools and creates a pool; FormGestioneConnettoriLegacy assigns a pool to the
' connector's application and sets its authentication and the .lxo MIME type.
' It has only the members those callers use. It plays a local IIS with no sites and no pools:
' what the code adds lives only in the ServerManager that added it (CommitChanges writes nothing
' elsewhere), so a new ServerManager again finds no sites or pools and the code's "no site" and
' "no compatible pool" paths run.

''' <summary>The IIS server: its sites, its application pools and applicationHost.config.</summary>
Public Class ServerManager
    Implements IDisposable

    Public ReadOnly Property Sites As New SiteCollection
    Public ReadOnly Property ApplicationPools As New ApplicationPoolCollection

    Private ReadOnly ApplicationHostConfiguration As New Configuration

    Public Function GetApplicationHostConfiguration() As Configuration
        Return ApplicationHostConfiguration
    End Function

    ''' <summary>The changes already live in this instance; there is no IIS to write them to.</summary>
    Public Sub CommitChanges()
    End Sub

    ''' <summary>Nothing is held open here: the configuration lives in this instance.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class

''' <summary>The server's sites, by position or by name; a name that is not there throws.</summary>
Public Class SiteCollection
    Implements IEnumerable

    Private ReadOnly Elenco As New List(Of Site)

    Public ReadOnly Property Count As Integer
        Get
            Return Elenco.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Site
        Get
            Return Elenco(Index)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Name As String) As Site
        Get
            For Each Sito As Site In Elenco
                If String.Equals(Sito.Name, Name, StringComparison.OrdinalIgnoreCase) Then Return Sito
            Next
            Throw New KeyNotFoundException("IIS site '" & Name & "' not found.")
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Elenco.GetEnumerator()
    End Function

End Class

''' <summary>An IIS site: its name, its number and its applications.</summary>
Public Class Site

    Public Property Name As String
    Public Property Id As Long
    Public ReadOnly Property Applications As New ApplicationCollection

End Class

''' <summary>A site's applications by path ("/" plus the virtual directory); a missing path throws.</summary>
Public Class ApplicationCollection

    Private ReadOnly Elenco As New List(Of SiteApplication)

    Default Public ReadOnly Property Item(ByVal Path As String) As SiteApplication
        Get
            For Each Applicazione As SiteApplication In Elenco
                If String.Equals(Applicazione.Path, Path, StringComparison.OrdinalIgnoreCase) Then Return Applicazione
            Next
            Throw New KeyNotFoundException("IIS application '" & Path & "' not found.")
        End Get
    End Property

End Class

''' <summary>An application of a site and the pool it runs in (named so as not to hide
''' System.Windows.Forms.Application in the callers' files, which import this namespace).</summary>
Public Class SiteApplication

    Public Property Path As String
    Public Property ApplicationPoolName As String

End Class

''' <summary>The server's application pools; Add makes a new one with the given name.</summary>
Public Class ApplicationPoolCollection
    Implements IEnumerable

    Private ReadOnly Elenco As New List(Of ApplicationPool)

    Public Function Add(ByVal Name As String) As ApplicationPool
        Dim NuovoPool As New ApplicationPool With {.Name = Name}
        Elenco.Add(NuovoPool)
        Return NuovoPool
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Elenco.GetEnumerator()
    End Function

End Class

''' <summary>How a pool runs managed code; a new pool is Integrated until set to Classic.</summary>
Public Enum ManagedPipelineMode
    Integrated
    Classic
End Enum

''' <summary>An application pool: its name, its .NET runtime string (e.g. "v4.0") and pipeline mode.</summary>
Public Class ApplicationPool

    Public Property Name As String
    Public Property ManagedRuntimeVersion As String = ""
    Public Property ManagedPipelineMode As ManagedPipelineMode = ManagedPipelineMode.Integrated

End Class

''' <summary>applicationHost.config: one section per path and location, made on first request.</summary>
Public Class Configuration

    Private ReadOnly Sezioni As New Dictionary(Of String, ConfigurationSection)(StringComparer.OrdinalIgnoreCase)

    Public Function GetSection(ByVal SectionPath As String, ByVal LocationPath As String) As ConfigurationSection
        Dim Chiave As String = SectionPath & "|" & LocationPath
        Dim Sezione As ConfigurationSection = Nothing
        If Not Sezioni.TryGetValue(Chiave, Sezione) Then
            Sezione = New ConfigurationSection
            Sezioni.Add(Chiave, Sezione)
        End If
        Return Sezione
    End Function

End Class

''' <summary>An element of the configuration: its attributes by name.</summary>
Public Class ConfigurationElement

    Private ReadOnly Attributi As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Default Public Property Item(ByVal AttributeName As String) As Object
        Get
            Dim Valore As Object = Nothing
            Attributi.TryGetValue(AttributeName, Valore)
            Return Valore
        End Get
        Set(ByVal value As Object)
            Attributi(AttributeName) = value
        End Set
    End Property

End Class

''' <summary>A configuration section (e.g. system.webServer/staticContent) and its collection.</summary>
Public Class ConfigurationSection
    Inherits ConfigurationElement

    Private ReadOnly Collezione As New ConfigurationElementCollection

    Public Function GetCollection() As ConfigurationElementCollection
        Return Collezione
    End Function

End Class

''' <summary>The elements of a section (e.g. its mimeMap entries).</summary>
Public Class ConfigurationElementCollection

    Private ReadOnly Elenco As New List(Of ConfigurationElement)

    Public Function CreateElement(ByVal ElementTagName As String) As ConfigurationElement
        Return New ConfigurationElement
    End Function

    Public Sub Add(ByVal Element As ConfigurationElement)
        Elenco.Add(Element)
    End Sub

End Class
