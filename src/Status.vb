''' <summary>
''' The small window that tells the user what the program is doing while a blocking call, such as
''' the first connection to SQL Server, holds the UI thread.
''' </summary>
Public Class Status
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMensagem As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.lblMensagem = New System.Windows.Forms.Label()
        Me.lblMensagem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMensagem.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lblMensagem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(320, 80)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Status"
        Me.Controls.Add(Me.lblMensagem)
    End Sub

    ''' <summary>
    ''' Shows the window with the message and paints it at once, since the caller blocks the UI
    ''' thread right after.
    ''' </summary>
    Public Overloads Sub Show(ByVal mensagem As String)
        Me.lblMensagem.Text = mensagem
        Me.Show()
        Application.DoEvents()
    End Sub

End Class
