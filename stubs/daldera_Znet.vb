' Stand-in for the network library daldera_Znet (Verbindung, Netzwerk, Protokoll).
' The program declares these types (DatenTools.vb: DPN, DPW, DPP) but never uses them,
' so empty classes are enough.
Namespace daldera_Znet

    Public Class Verbindung
    End Class

    Public Class Netzwerk
    End Class

    Public Class Protokoll
    End Class

End Namespace
