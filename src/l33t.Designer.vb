<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class l33t
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(l33t))
        Me.l33tcontainer = New System.Windows.Forms.SplitContainer
        Me.input = New System.Windows.Forms.TextBox
        Me.output = New System.Windows.Forms.TextBox
        Me.l33tness = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.notl33tbtn = New System.Windows.Forms.ToolStripMenuItem
        Me.basicl33tbtn = New System.Windows.Forms.ToolStripMenuItem
        Me.wayl33tbtn = New System.Windows.Forms.ToolStripMenuItem
        Me.deepl33tbtn = New System.Windows.Forms.ToolStripMenuItem
        Me.hardl33tbtn = New System.Windows.Forms.ToolStripMenuItem
        Me.titlechangetimer = New System.Windows.Forms.Timer(Me.components)
        Me.l33tcontainer.Panel1.SuspendLayout()
        Me.l33tcontainer.Panel2.SuspendLayout()
        Me.l33tcontainer.SuspendLayout()
        Me.l33tness.SuspendLayout()
        Me.SuspendLayout()
        '
        'l33tcontainer
        '
        Me.l33tcontainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.l33tcontainer.Location = New System.Drawing.Point(0, 0)
        Me.l33tcontainer.Name = "l33tcontainer"
        Me.l33tcontainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'l33tcontainer.Panel1
        '
        Me.l33tcontainer.Panel1.Controls.Add(Me.input)
        '
        'l33tcontainer.Panel2
        '
        Me.l33tcontainer.Panel2.Controls.Add(Me.output)
        Me.l33tcontainer.Size = New System.Drawing.Size(392, 173)
        Me.l33tcontainer.SplitterDistance = 61
        Me.l33tcontainer.TabIndex = 0
        '
        'input
        '
        Me.input.Dock = System.Windows.Forms.DockStyle.Fill
        Me.input.Location = New System.Drawing.Point(0, 0)
        Me.input.Multiline = True
        Me.input.Name = "input"
        Me.input.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.input.Size = New System.Drawing.Size(392, 61)
        Me.input.TabIndex = 0
        '
        'output
        '
        Me.output.ContextMenuStrip = Me.l33tness
        Me.output.Dock = System.Windows.Forms.DockStyle.Fill
        Me.output.Font = New System.Drawing.Font("Lucida Sans", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.output.Location = New System.Drawing.Point(0, 0)
        Me.output.Multiline = True
        Me.output.Name = "output"
        Me.output.ReadOnly = True
        Me.output.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.output.Size = New System.Drawing.Size(392, 108)
        Me.output.TabIndex = 0
        '
        'l33tness
        '
        Me.l33tness.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.notl33tbtn, Me.basicl33tbtn, Me.wayl33tbtn, Me.deepl33tbtn, Me.hardl33tbtn})
        Me.l33tness.Name = "l33tness"
        Me.l33tness.Size = New System.Drawing.Size(135, 114)
        '
        'notl33tbtn
        '
        Me.notl33tbtn.Name = "notl33tbtn"
        Me.notl33tbtn.Size = New System.Drawing.Size(134, 22)
        Me.notl33tbtn.Text = "Not Leet"
        '
        'basicl33tbtn
        '
        Me.basicl33tbtn.Name = "basicl33tbtn"
        Me.basicl33tbtn.Size = New System.Drawing.Size(134, 22)
        Me.basicl33tbtn.Text = "Basic Leet"
        '
        'wayl33tbtn
        '
        Me.wayl33tbtn.Name = "wayl33tbtn"
        Me.wayl33tbtn.Size = New System.Drawing.Size(134, 22)
        Me.wayl33tbtn.Text = "Way Leet"
        '
        'deepl33tbtn
        '
        Me.deepl33tbtn.Name = "deepl33tbtn"
        Me.deepl33tbtn.Size = New System.Drawing.Size(134, 22)
        Me.deepl33tbtn.Text = "Deep Leet"
        '
        'hardl33tbtn
        '
        Me.hardl33tbtn.Name = "hardl33tbtn"
        Me.hardl33tbtn.Size = New System.Drawing.Size(134, 22)
        Me.hardl33tbtn.Text = "Hard Leet"
        '
        'titlechangetimer
        '
        Me.titlechangetimer.Enabled = True
        Me.titlechangetimer.Interval = 150
        '
        'l33t
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(392, 173)
        Me.Controls.Add(Me.l33tcontainer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "l33t"
        Me.Text = "l33t!"
        Me.l33tcontainer.Panel1.ResumeLayout(False)
        Me.l33tcontainer.Panel1.PerformLayout()
        Me.l33tcontainer.Panel2.ResumeLayout(False)
        Me.l33tcontainer.Panel2.PerformLayout()
        Me.l33tcontainer.ResumeLayout(False)
        Me.l33tness.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents l33tcontainer As System.Windows.Forms.SplitContainer
    Friend WithEvents input As System.Windows.Forms.TextBox
    Friend WithEvents output As System.Windows.Forms.TextBox
    Friend WithEvents titlechangetimer As System.Windows.Forms.Timer
    Friend WithEvents l33tness As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents notl33tbtn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents basicl33tbtn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents wayl33tbtn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents hardl33tbtn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents deepl33tbtn As System.Windows.Forms.ToolStripMenuItem

End Class
