''' <summary>
''' The small window that GetAllPackets shows while the list loads.
''' </summary>
Public Class frmInitializing
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = My.Application.Info.Title
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(360, 60)
        Me.Controls.Add(New Label With {.Name = "lblLoading", .Text = "Loading the list of Windows Store apps, please wait...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub

End Class
