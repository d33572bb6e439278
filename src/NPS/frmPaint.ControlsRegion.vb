Option Strict On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Resources
Imports System.Drawing
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Imaging
Imports Zentavia.NPS.PSPFile
Imports Microsoft.Web.WebView2.Core
Imports Zentavia.NPS.SkinManagerModule
Imports Zentavia.NPS.ColorAlpha

Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form

#Region "Controls"

#End Region

End Class
