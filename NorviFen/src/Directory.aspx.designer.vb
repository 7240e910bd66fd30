Option Strict On
Option Explicit On


Partial Public Class Directory
End Class
