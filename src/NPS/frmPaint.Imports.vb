Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Web.HttpUtility
Imports KGySoft.Drawing
Imports KGySoft.Drawing.Adjustments
Imports Microsoft.Win32
Imports Zentavia.NPS.IO
Imports Zentavia.NPS.Scripting
Imports Zentavia.NPS.Shared
Imports Zentavia.NPS.Shared.SharedHelper
Imports QuikColors.Net
Partial Public Class frmPaint
    Inherits System.Windows.Forms.Form
    Implements ISkinnable, IWarningDisplay


End Class
