''' <summary>
''' Declares frmTrafficHelp with an empty body, so this declaration adds no members or behavior.
''' </summary>
Public Class frmTrafficHelp

End Class
