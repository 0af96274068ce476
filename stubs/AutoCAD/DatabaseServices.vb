' Stand-in for the CAD host's API: Autodesk.AutoCAD.DatabaseServices (the drawing database).
Namespace Autodesk.AutoCAD.DatabaseServices

    Partial Public Class Database
    End Class

    Public Class HostApplicationServices
        Public Shared ReadOnly Property WorkingDatabase As Database
            Get
                Return ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database
            End Get
        End Property
    End Class

End Namespace
