''' <summary>
''' Exposes one program-wide value, PI, initialized from Math.PI for shared use.
''' </summary>
Module APPMAIN


    Public PI = Math.PI


End Module
