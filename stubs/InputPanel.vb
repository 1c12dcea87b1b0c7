' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the handheld's soft keyboard, which this machine
' lacks: a plain component that the screens create and hold, with nothing to show.
Namespace Global.Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Inherits System.ComponentModel.Component
    End Class
End Namespace
