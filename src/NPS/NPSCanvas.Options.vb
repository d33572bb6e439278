Option Strict On
Option Explicit On
Option Infer Off

Imports System.Text.Json
Imports System.IO.Compression
Imports System.Drawing.Drawing2D
Imports Zentavia.NPS.Shared
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class NPSCanvas
    Inherits UserControl


#Region "Events"

#End Region

End Class
