Option Strict On
Option Explicit On

Partial Public Class Intelligence_Musical

End Class
