''' <summary>
''' Declares a public class whose body here defines no fields, methods or constructors.
''' </summary>
Public Class C_Export_Journal

End Class
