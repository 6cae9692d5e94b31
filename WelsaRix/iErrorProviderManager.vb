''' <summary>
''' Contract for objects that expose a jErrorProviderManager and can set warnings or errors on
''' controls and clear them.
''' </summary>
Public Interface iErrorProviderManager
	Property ErrorProviderManager() As jErrorProviderManager

	Sub SetWarning(ByVal control As System.Windows.Forms.Control, ByVal value As String)
	Sub SetError(ByVal control As System.Windows.Forms.Control, ByVal value As String)
	Sub ClearAllErrors()
	Sub ClearError(ByVal ctrl As System.Windows.Forms.Control)
End Interface
