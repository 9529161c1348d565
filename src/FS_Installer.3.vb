Imports System.Environment

Partial Public Class FS_Installer
    Inherits System.Windows.Forms.Form

#Region "Form Controls"

#End Region

End Class
