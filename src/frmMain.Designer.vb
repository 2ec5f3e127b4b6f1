Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnMath = New System.Windows.Forms.Button()
        Me.btnGeneral = New System.Windows.Forms.Button()
        Me.lblEnv = New System.Windows.Forms.Label()
        Me.btnNested = New System.Windows.Forms.Button()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblStacktrace = New System.Windows.Forms.Label()
        Me.txtStacktrace = New System.Windows.Forms.TextBox()
        Me.txtErrMsg = New System.Windows.Forms.TextBox()
        Me.lblInnerErrMsg = New System.Windows.Forms.Label()
        Me.txtInnerErrMsg = New System.Windows.Forms.TextBox()
        Me.btnMoreNested = New System.Windows.Forms.Button()
        Me.btnViewLog = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnMath
        '
        Me.btnMath.Location = New System.Drawing.Point(8, 40)
        Me.btnMath.Name = "btnMath"
        Me.btnMath.Size = New System.Drawing.Size(128, 32)
        Me.btnMath.TabIndex = 0
        Me.btnMath.Text = "Throw arithmatic error"
        '
        'btnGeneral
        '
        Me.btnGeneral.Location = New System.Drawing.Point(162, 40)
        Me.btnGeneral.Name = "btnGeneral"
        Me.btnGeneral.Size = New System.Drawing.Size(128, 32)
        Me.btnGeneral.TabIndex = 1
        Me.btnGeneral.Text = "Throw general exception"
        '
        'lblEnv
        '
        Me.lblEnv.Location = New System.Drawing.Point(8, 8)
        Me.lblEnv.Name = "lblEnv"
        Me.lblEnv.Size = New System.Drawing.Size(240, 16)
        Me.lblEnv.TabIndex = 2
        Me.lblEnv.Text = "Environment: "
        '
        'btnNested
        '
        Me.btnNested.Location = New System.Drawing.Point(316, 40)
        Me.btnNested.Name = "btnNested"
        Me.btnNested.Size = New System.Drawing.Size(128, 32)
        Me.btnNested.TabIndex = 3
        Me.btnNested.Text = "Throw nested exception"
        '
        'lblError
        '
        Me.lblError.Location = New System.Drawing.Point(8, 160)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(136, 16)
        Me.lblError.TabIndex = 4
        Me.lblError.Text = "Error messages"
        '
        'lblStacktrace
        '
        Me.lblStacktrace.Location = New System.Drawing.Point(8, 328)
        Me.lblStacktrace.Name = "lblStacktrace"
        Me.lblStacktrace.Size = New System.Drawing.Size(136, 16)
        Me.lblStacktrace.TabIndex = 5
        Me.lblStacktrace.Text = "Stacktraces"
        '
        'txtStacktrace
        '
        Me.txtStacktrace.Location = New System.Drawing.Point(8, 344)
        Me.txtStacktrace.Multiline = True
        Me.txtStacktrace.Name = "txtStacktrace"
        Me.txtStacktrace.ReadOnly = True
        Me.txtStacktrace.Size = New System.Drawing.Size(784, 144)
        Me.txtStacktrace.TabIndex = 6
        Me.txtStacktrace.Text = ""
        '
        'txtErrMsg
        '
        Me.txtErrMsg.Location = New System.Drawing.Point(8, 176)
        Me.txtErrMsg.Multiline = True
        Me.txtErrMsg.Name = "txtErrMsg"
        Me.txtErrMsg.ReadOnly = True
        Me.txtErrMsg.Size = New System.Drawing.Size(784, 144)
        Me.txtErrMsg.TabIndex = 7
        Me.txtErrMsg.Text = ""
        '
        'lblInnerErrMsg
        '
        Me.lblInnerErrMsg.Location = New System.Drawing.Point(8, 560)
        Me.lblInnerErrMsg.Name = "lblInnerErrMsg"
        Me.lblInnerErrMsg.Size = New System.Drawing.Size(136, 16)
        Me.lblInnerErrMsg.TabIndex = 8
        Me.lblInnerErrMsg.Text = "Innermost error message: "
        '
        'txtInnerErrMsg
        '
        Me.txtInnerErrMsg.Location = New System.Drawing.Point(152, 560)
        Me.txtInnerErrMsg.Name = "txtInnerErrMsg"
        Me.txtInnerErrMsg.ReadOnly = True
        Me.txtInnerErrMsg.Size = New System.Drawing.Size(544, 20)
        Me.txtInnerErrMsg.TabIndex = 9
        Me.txtInnerErrMsg.Text = ""
        '
        'btnMoreNested
        '
        Me.btnMoreNested.Location = New System.Drawing.Point(470, 40)
        Me.btnMoreNested.Name = "btnMoreNested"
        Me.btnMoreNested.Size = New System.Drawing.Size(128, 32)
        Me.btnMoreNested.TabIndex = 10
        Me.btnMoreNested.Text = "Throw crazy nested exception"
        '
        'btnViewLog
        '
        Me.btnViewLog.Location = New System.Drawing.Point(8, 96)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(112, 32)
        Me.btnViewLog.TabIndex = 11
        Me.btnViewLog.Text = "View log"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(842, 590)
        Me.Controls.Add(Me.btnViewLog)
        Me.Controls.Add(Me.btnMoreNested)
        Me.Controls.Add(Me.txtInnerErrMsg)
        Me.Controls.Add(Me.lblInnerErrMsg)
        Me.Controls.Add(Me.txtErrMsg)
        Me.Controls.Add(Me.txtStacktrace)
        Me.Controls.Add(Me.lblStacktrace)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.btnNested)
        Me.Controls.Add(Me.lblEnv)
        Me.Controls.Add(Me.btnGeneral)
        Me.Controls.Add(Me.btnMath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Testing error handling"
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents lblEnv As System.Windows.Forms.Label
    Friend WithEvents btnMath As System.Windows.Forms.Button
    Friend WithEvents btnGeneral As System.Windows.Forms.Button
    Friend WithEvents btnNested As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lblStacktrace As System.Windows.Forms.Label
    Friend WithEvents txtStacktrace As System.Windows.Forms.TextBox
    Friend WithEvents txtErrMsg As System.Windows.Forms.TextBox
    Friend WithEvents lblInnerErrMsg As System.Windows.Forms.Label
    Friend WithEvents txtInnerErrMsg As System.Windows.Forms.TextBox
    Friend WithEvents btnMoreNested As System.Windows.Forms.Button
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
End Class
