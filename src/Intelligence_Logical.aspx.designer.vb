Option Strict On
Option Explicit On

Partial Public Class Intelligence_Logical

End Class
