' Keeps two parallel menu sets in step: the save item's state goes to the set matching
' PRINCIPZ.langue, and each pair of directory items passes the same code to
' PRINCIPZ.resetworkingdirs.
Option Strict Off
Option Explicit On
Partial Friend Class Feuille2
	Inherits System.Windows.Forms.Form

	Public Sub majsavemnu(ByVal vf As Short)
		' Any langue other than "F" goes to the second set; the other set's save item is left
		' unchanged.
		If PRINCIPZ.langue = "F" Then
			' CBool makes zero disabled and any nonzero value enabled.
			mnusave.Enabled = CBool(vf)
		Else
			mnusave1.Enabled = CBool(vf)
		End If
	End Sub

	Public Sub mnudatafiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnudatafiles.Click
		PRINCIPZ.resetworkingdirs("df")
	End Sub

	''' <summary>
	''' Twin handler for the second menu set, giving the same result.
	''' </summary>
	Public Sub mnudatafiles1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnudatafiles1.Click
		PRINCIPZ.resetworkingdirs("df")
	End Sub

	Public Sub mnudrawings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnudrawings.Click
		PRINCIPZ.resetworkingdirs("dr")
	End Sub

	Public Sub mnudrawings1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnudrawings1.Click
		PRINCIPZ.resetworkingdirs("dr")
	End Sub

	Public Sub mnuimages_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuimages.Click
		PRINCIPZ.resetworkingdirs("im")
	End Sub

	Public Sub mnuimages1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuimages1.Click
		PRINCIPZ.resetworkingdirs("im")
	End Sub
End Class
