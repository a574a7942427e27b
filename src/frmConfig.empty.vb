Option Explicit On 'プロジェクトのプロパティでも設定できます
Option Strict On 'プロジェクトのプロパティでも設定できます

Imports System.Runtime.InteropServices.ComTypes

Partial Class frmConfig
    Inherits System.Windows.Forms.Form

End Class
