<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeLineEditControl
	Inherits System.Windows.Forms.UserControl

	'Die Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
      Me.ScrollBar = New System.Windows.Forms.HScrollBar()
      Me.Panel = New System.Windows.Forms.Panel()
      Me.SuspendLayout()
      '
      'ScrollBar
      '
      Me.ScrollBar.Dock = System.Windows.Forms.DockStyle.Top
      Me.ScrollBar.Location = New System.Drawing.Point(0, 0)
      Me.ScrollBar.Name = "ScrollBar"
      Me.ScrollBar.Size = New System.Drawing.Size(150, 17)
      Me.ScrollBar.TabIndex = 0
      '
      'Panel
      '
      Me.Panel.BackColor = System.Drawing.Color.DarkGray
      Me.Panel.Dock = System.Windows.Forms.DockStyle.Fill
      Me.Panel.Location = New System.Drawing.Point(0, 17)
      Me.Panel.Name = "Panel"
      Me.Panel.Size = New System.Drawing.Size(150, 133)
      Me.Panel.TabIndex = 1
      '
      'TimeLineEditControl
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.Panel)
      Me.Controls.Add(Me.ScrollBar)
      Me.DoubleBuffered = True
      Me.Name = "TimeLineEditControl"
      Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ScrollBar As System.Windows.Forms.HScrollBar
	Friend WithEvents Panel As System.Windows.Forms.Panel

End Class
