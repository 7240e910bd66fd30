Option Strict On
Option Explicit On


Partial Public Class _default
End Class
