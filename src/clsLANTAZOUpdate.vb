''' <summary>
''' An empty class that declares no fields, properties or methods.
''' </summary>
Public Class clsLANTAZOUpdate

End Class
