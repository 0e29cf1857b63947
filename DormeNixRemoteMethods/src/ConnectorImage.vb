''' <summary>
''' The connector's image as ReadOnlyConfiguration.CONNECTOR_IMAGE holds it; ConnectorMethods.CONNECTOR_ICON returns c.
''' </summary>
Public Class ConnectorImage
    Public c As Image
End Class
