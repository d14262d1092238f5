Namespace syncfusion
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Grid As Syncfusion.Windows.Forms.Grid.GridControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Grid = New Syncfusion.Windows.Forms.Grid.GridControl
        Me.Button1 = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid
        '
        Grid.Location = New System.Drawing.Point(12, 12)
        Grid.Name = "Grid"
        Grid.SerializeCellsBehavior = CType(2, Syncfusion.Windows.Forms.Grid.GridSerializeCellsBehavior)
        Grid.Size = New System.Drawing.Size(490, 208)
        Grid.SmartSizeBox = False
        Grid.TabIndex = 0
        Grid.Text = "GridControl1"
        '
        'Button1
        '
        Button1.Location = New System.Drawing.Point(139, 226)
        Button1.Name = "Button1"
        Button1.Size = New System.Drawing.Size(116, 23)
        Button1.TabIndex = 1
        Button1.Text = "Preview"
        Button1.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        ToolStrip1.Location = New System.Drawing.Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Size = New System.Drawing.Size(369, 25)
        ToolStrip1.TabIndex = 2
        ToolStrip1.Text = "ToolStrip1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(369, 260)
        Me.Controls.Add(ToolStrip1)
        Me.Controls.Add(Button1)
        Me.Controls.Add(Me.Grid)
        Me.Name = "Form1"
        Me.Text = "Form1"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
