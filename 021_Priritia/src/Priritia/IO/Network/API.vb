' Declares an empty API class in the Priritia.IO.Network namespace.
Imports System.Net.NetworkInformation
Imports System.Math
Imports System.Net.Sockets

Namespace Priritia.IO.Network
Public Class API

End Class
End Namespace
