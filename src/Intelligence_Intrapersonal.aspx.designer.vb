Option Strict On
Option Explicit On

Partial Public Class Intelligence_Intrapersonal

End Class
