Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class NPSSwatchPalette
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New Container()
        SwatchScroll = New VScrollBar()
        SwatchBackBorder = New Panel()
        pnlSwatchBack = New Panel()
        pnlPalette = New FlowLayoutPanel()
        SwatchToolTip = New ToolTip(components)
        SwatchBackBorder.SuspendLayout()
        pnlSwatchBack.SuspendLayout()
        SuspendLayout()
        ' 
        ' SwatchScroll
        ' 
        SwatchScroll.LargeChange = 8
        SwatchScroll.Location = New Point(96, 1)
        SwatchScroll.Name = "SwatchScroll"
        SwatchScroll.Size = New Size(12, 157)
        SwatchScroll.TabIndex = 69
        ' 
        ' SwatchBackBorder
        ' 
        SwatchBackBorder.BackColor = System.Drawing.Color.Transparent
        SwatchBackBorder.Controls.Add(pnlSwatchBack)
        SwatchBackBorder.Location = New Point(0, 0)
        SwatchBackBorder.Name = "SwatchBackBorder"
        SwatchBackBorder.Size = New Size(96, 157)
        SwatchBackBorder.TabIndex = 68
        ' 
        ' pnlSwatchBack
        ' 
        pnlSwatchBack.Controls.Add(pnlPalette)
        pnlSwatchBack.Location = New Point(1, 1)
        pnlSwatchBack.Name = "pnlSwatchBack"
        pnlSwatchBack.Size = New Size(94, 155)
        pnlSwatchBack.TabIndex = 9
        ' 
        ' pnlPalette
        ' 
        pnlPalette.AutoSize = True
        pnlPalette.Location = New Point(0, 0)
        pnlPalette.Margin = New Padding(0, 0, 0, 1)
        pnlPalette.Name = "pnlPalette"
        pnlPalette.Padding = New Padding(0, 0, 1, 1)
        pnlPalette.Size = New Size(94, 156)
        pnlPalette.TabIndex = 0
        ' 
        ' NPSSwatchPalette
        ' 
        AutoScaleDimensions = New SizeF(96.0F, 96.0F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Controls.Add(SwatchScroll)
        Controls.Add(SwatchBackBorder)
        DoubleBuffered = True
        Name = "NPSSwatchPalette"
        Size = New Size(110, 159)
        SwatchBackBorder.ResumeLayout(False)
        pnlSwatchBack.ResumeLayout(False)
        pnlSwatchBack.PerformLayout()
        ResumeLayout(False)
    End Sub

    Private WithEvents SwatchScroll As VScrollBar
    Private WithEvents SwatchBackBorder As Panel
    Private WithEvents pnlSwatchBack As Panel
    Private WithEvents pnlPalette As FlowLayoutPanel
    Private WithEvents SwatchToolTip As ToolTip
End Class
