' Declares a module whose only content is an empty text layer region.
Option Strict On
Imports KGySoft.Drawing
Imports NPSShared
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Security.Cryptography

Module mdlFunctions

#Region "XML defined PSD Text Layer support"

#End Region

End Module
