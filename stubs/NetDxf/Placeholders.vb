' Stand-in for netDxf (DXF writer library): namespaces the add-in imports but takes no type from.
Namespace Global.netDxf.Blocks
    Friend Module BlocksNamespace
    End Module
End Namespace

Namespace Global.netDxf.Collections
    Friend Module CollectionsNamespace
    End Module
End Namespace

Namespace Global.netDxf.Objects
    Friend Module ObjectsNamespace
    End Module
End Namespace
