' Form2 is the unblock form of 002_T411Hosts, shown when the site resolves to this machine.
Public Class Form2
    Inherits T411_Hosts.Form1
End Class
