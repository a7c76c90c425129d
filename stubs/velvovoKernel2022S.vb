' Stand-in for the maker's kernel (velvovoKernel2022S), which can't be had here.
' Only the base class of brileVex's VelvovoDocComKey is needed; no member of it is called.
Namespace velvovoKernel2022S
    Public Class Result
    End Class
End Namespace
