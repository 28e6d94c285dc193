' Declares an empty class in the galvoNix namespace.
Imports System.Net.Sockets
Namespace galvoNix
Public Class classNetAPI

End Class
End Namespace
