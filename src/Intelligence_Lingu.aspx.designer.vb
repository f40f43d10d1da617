Option Strict On
Option Explicit On

Partial Public Class Intelligence_Lingu

End Class
