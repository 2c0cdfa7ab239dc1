''' <summary>
''' Declares frmProjects, a public class with no members of its own.
''' </summary>
Public Class frmProjects

End Class
