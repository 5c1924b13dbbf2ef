' Trace313.Stubs: stand-ins for outside libraries that can't be had here (see README).
Namespace Trace313Stubs
    Friend Module StubsInfo
    End Module
End Namespace
