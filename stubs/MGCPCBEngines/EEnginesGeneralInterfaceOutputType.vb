' Stand-in for the CAD program's output engines' EEnginesGeneralInterfaceOutputType enumeration (plain sequential values; only the members the parts name).
Namespace MGCPCBEngines
    Public Enum EEnginesGeneralInterfaceOutputType
        eengGenIntOutputGenCad = 0
    End Enum
End Namespace
