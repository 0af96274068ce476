''' <summary>
''' Declares a public class whose body here is empty and adds no members.
''' </summary>
Public Class UserControl7

End Class
