Option Strict On
Option Explicit On
Partial Public Class frmForceDownload

End Class
