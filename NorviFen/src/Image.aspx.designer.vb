Option Strict On
Option Explicit On


Partial Public Class Image

End Class
