Option Strict Off
Option Explicit On
Friend Class F_Info
	Inherits System.Windows.Forms.Form

    'handler bei Load: name, version and maker are set once in the .vbproj
	Private Sub F_Info_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		a_LabelName.Text = My.Application.Info.ProductName
		a_LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
		a_LabelCompany.Text = My.Application.Info.CompanyName
	End Sub

End Class
