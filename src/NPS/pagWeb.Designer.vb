<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pagWeb
    Inherits DialogPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtWebColorValue = New System.Windows.Forms.TextBox()
        Me.lblWebColorName = New System.Windows.Forms.Label()
        Me.picWebColor = New System.Windows.Forms.Label()
        Me.txtSearchForColor = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lvwWebColorList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.txtWebColorValue)
        Me.Panel1.Controls.Add(Me.lblWebColorName)
        Me.Panel1.Controls.Add(Me.picWebColor)
        Me.Panel1.Controls.Add(Me.txtSearchForColor)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.lvwWebColorList)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(364, 312)
        Me.Panel1.TabIndex = 295
        '
        'txtWebColorValue
        '
        Me.txtWebColorValue.Location = New System.Drawing.Point(96, 272)
        Me.txtWebColorValue.Name = "txtWebColorValue"
        Me.txtWebColorValue.Size = New System.Drawing.Size(80, 20)
        Me.txtWebColorValue.TabIndex = 5
        '
        'lblWebColorName
        '
        Me.lblWebColorName.AutoSize = True
        Me.lblWebColorName.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebColorName.Location = New System.Drawing.Point(96, 240)
        Me.lblWebColorName.Name = "lblWebColorName"
        Me.lblWebColorName.Size = New System.Drawing.Size(0, 24)
        Me.lblWebColorName.TabIndex = 4
        '
        'picWebColor
        '
        Me.picWebColor.BackColor = System.Drawing.Color.Transparent
        Me.picWebColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picWebColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picWebColor.Location = New System.Drawing.Point(8, 240)
        Me.picWebColor.Name = "picWebColor"
        Me.picWebColor.Size = New System.Drawing.Size(80, 56)
        Me.picWebColor.TabIndex = 3
        Me.picWebColor.Text = " "
        '
        'txtSearchForColor
        '
        Me.txtSearchForColor.Location = New System.Drawing.Point(96, 8)
        Me.txtSearchForColor.Name = "txtSearchForColor"
        Me.txtSearchForColor.Size = New System.Drawing.Size(248, 20)
        Me.txtSearchForColor.TabIndex = 2
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(8, 8)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(85, 13)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Search for color:"
        '
        'lvwWebColorList
        '
        Me.lvwWebColorList.AllowColumnReorder = True
        Me.lvwWebColorList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvwWebColorList.FullRowSelect = True
        Me.lvwWebColorList.GridLines = True
        Me.lvwWebColorList.HideSelection = False
        Me.lvwWebColorList.Location = New System.Drawing.Point(8, 40)
        Me.lvwWebColorList.MultiSelect = False
        Me.lvwWebColorList.Name = "lvwWebColorList"
        Me.lvwWebColorList.Size = New System.Drawing.Size(336, 192)
        Me.lvwWebColorList.TabIndex = 0
        Me.lvwWebColorList.UseCompatibleStateImageBehavior = False
        Me.lvwWebColorList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Color"
        Me.ColumnHeader1.Width = 70
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Value"
        Me.ColumnHeader2.Width = 80
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Name"
        Me.ColumnHeader3.Width = 150
        '
        'pagWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.Name = "pagWeb"
        Me.Size = New System.Drawing.Size(360, 312)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtWebColorValue As System.Windows.Forms.TextBox
    Friend WithEvents lblWebColorName As System.Windows.Forms.Label
    Friend WithEvents picWebColor As System.Windows.Forms.Label
    Friend WithEvents txtSearchForColor As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lvwWebColorList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader

End Class
