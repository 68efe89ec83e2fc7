Partial Class Progress
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents XtraProgressBar2 As GotXtraCC.XtraProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Progress))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.XtraProgressBar2 = New GotXtraCC.XtraProgressBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(185, 158)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(381, 60)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "At PelnoMex we are committed to providing our users with useful Wi-Fi tools.  Part " & _
            "of our commitment to software excellence is to provide an easy way to remove our " & _
            "software and all traces of it if the user desires to uninstall our applications, " & _
            "plug-ins and add-ons. "
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(197, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(347, 16)
        Me.Label1.TabIndex = 13
        '
        'XtraProgressBar2
        '
        Me.XtraProgressBar2.BackColor1 = System.Drawing.Color.White
        Me.XtraProgressBar2.BackColor2 = System.Drawing.Color.LightSteelBlue
        Me.XtraProgressBar2.BackColorStyle = GotXtraCC.XtraProgressBar.BrushStyle.Solid
        Me.XtraProgressBar2.BackImage = CType(resources.GetObject("XtraProgressBar2.BackImage"), System.Drawing.Image)
        Me.XtraProgressBar2.BarImage = CType(resources.GetObject("XtraProgressBar2.BarImage"), System.Drawing.Image)
        Me.XtraProgressBar2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.XtraProgressBar2.Location = New System.Drawing.Point(197, 123)
        Me.XtraProgressBar2.Name = "XtraProgressBar2"
        Me.XtraProgressBar2.Size = New System.Drawing.Size(354, 17)
        Me.XtraProgressBar2.TabIndex = 14
        Me.XtraProgressBar2.TextBackColor = System.Drawing.Color.Black
        Me.XtraProgressBar2.TextBarColor = System.Drawing.Color.Black
        Me.XtraProgressBar2.TextBegin = ""
        Me.XtraProgressBar2.TextFont = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(186, 228)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(381, 31)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Your feedback and input is much appreciated and will help us develop better Wi-Fi" & _
            " tools for the benefit of all wireless users."
        '
        'Progress
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.XtraProgressBar2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Progress"
        Me.Size = New System.Drawing.Size(600, 334)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
