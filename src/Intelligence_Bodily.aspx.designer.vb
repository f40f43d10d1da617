Option Strict On
Option Explicit On

Partial Public Class Intelligence_Bodily
End Class
