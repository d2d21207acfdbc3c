' Shows a collection of text strings in a form, one tab per string, each holding a read-only,
' scrolling, unwrapped monospace text box; tcSource comes from the designer part of the class.
Imports System
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Specialized
Imports System.Drawing

Public Class FormSource
	Inherits Form

	''' <summary>
	''' Every tab is titled "Source"; existing tabs are kept, so repeated calls append, and an empty
	''' collection adds nothing.
	''' </summary>
	Public Sub CreateSourceTabs(ByVal sc As StringCollection)
		Dim enumSource As StringEnumerator = sc.GetEnumerator

		While enumSource.MoveNext
			Dim item As String = enumSource.Current
			Dim tabPage As New TabPage("Source")
			Me.tcSource.TabPages.Add(tabPage)

			Dim tb As New TextBox
			tb.Multiline = True
			tb.ScrollBars = ScrollBars.Both
			tb.WordWrap = False
			tb.ReadOnly = True
			tb.MaxLength = Int32.MaxValue
			tb.Text = item
			tb.Dock = DockStyle.Fill
			tb.Font = New System.Drawing.Font("courier new", 10, FontStyle.Regular)
			tabPage.Controls.Add(tb)
		End While
	End Sub
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

End Class
