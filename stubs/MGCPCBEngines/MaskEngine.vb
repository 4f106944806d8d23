' Stand-in for the CAD program's mask engine as CreateObject("MGCPCBEngines.MaskEngine") makes it: the
' mask engine of MASKENGINEAUTOMATIONCONTROLLERLib.
Namespace MGCPCBEngines
    Public Class MaskEngine
        Inherits MASKENGINEAUTOMATIONCONTROLLERLib.MaskEngine
    End Class
End Namespace
