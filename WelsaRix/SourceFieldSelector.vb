''' <summary>
''' Form that lists source fields for the user to pick from. The constructor copies the second and
''' third cells of each given item into ListView1 and keeps each item's Tag. Double-clicking raises
''' the shared SourceFieldSelected event with the first-column text of the first selected row.
''' Because the event is Shared, every subscriber hears it, whichever instance raised it.
''' </summary>
Public Class SourceFieldSelector

	Public Shared Event SourceFieldSelected(ByVal IndexOfSelectedField As String)
	Dim mSourceFileItems As List(Of ListViewItem) = Nothing

	Sub New(ByVal pSourceFileItems As List(Of ListViewItem))
		InitializeComponent()
		mSourceFileItems = pSourceFileItems

		loadElements()
	End Sub

	Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
		If ListView1.SelectedItems.Count > 0 Then _
			RaiseEvent SourceFieldSelected(ListView1.SelectedItems(0).SubItems(0).Text)
	End Sub

	Private Sub lnkEsc_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEsc.LinkClicked
		Me.Close()
	End Sub

	Private Sub loadElements()
		Dim lvi As ListViewItem
		ListView1.Items.Clear()
		For Each item As ListViewItem In mSourceFileItems
			lvi = New ListViewItem(New String() {item.SubItems(1).Text, item.SubItems(2).Text})
			lvi.Tag = item.Tag
			ListView1.Items.Add(lvi)
		Next
		ListView1.Refresh()
	End Sub

End Class
