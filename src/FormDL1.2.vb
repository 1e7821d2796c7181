Imports System.IO.Ports
Imports System.Threading

Partial Public Class FormDL1
    Inherits System.Windows.Forms.Form

End Class
