''' <summary>
''' Empty public class that declares no members, state or behavior.
''' </summary>
Public Class ClasseVide

End Class
