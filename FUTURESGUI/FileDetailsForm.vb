''' <summary>
''' Lists file and folder locations the program uses in a read-only grid. The constructor configures
''' the grid, Load sets the title and fills the rows, and the button and context menu close the form
''' or copy the selected cells.
''' </summary>
Public Class FileDetailsForm
	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()
		' Must run after InitializeComponent, which creates the grid this configures.
		InitializeDataGridView()

		' Add any initialization after the InitializeComponent() call.
		CopyToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("copy")
	End Sub
	Private Sub FileDetailsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Try
			Me.Text = String.Format("About {0}", My.Application.Info.ProductName)
			' Exceptions here are swallowed, so the form still opens, possibly with some rows
			' missing.
			FillTable()
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Initialize the data grid view for this form.
	''' </summary>
	Private Sub InitializeDataGridView()
		With EvvezoDataGridView1
			.AllowUserToAddRows = False
			.AllowUserToDeleteRows = False
			.AllowUserToOrderColumns = False
			.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
			.RowHeadersVisible = False
		End With
	End Sub

	Private Sub FillTable()
		With EvvezoDataGridView1
			' Clearing the current cell before and after adding rows leaves the grid with no
			' current cell.
			.CurrentCell = Nothing

			.AddNewRow({"Executable File", Application.ExecutablePath})
			.AddNewRow({"Startup Path", Application.StartupPath})
			.AddNewRow({"User Settings File", FuturesUserSettings.NameOfSettingsFileOrPrevious})
			.AddNewRow({"DLL File", Reflection.Assembly.GetExecutingAssembly.Location})
			' This path is built from the application directory; it is not checked to exist.
			.AddNewRow({"Error log directory", IO.Path.Combine(My.Application.Info.DirectoryPath, "Logs")})

			.CurrentCell = Nothing
		End With
	End Sub

	Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
		Try
			Me.Close()
		Catch ex As Exception
			Utilities.ErrorsFromGUI(True, ex, "", Nothing)
		End Try
	End Sub

	Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
		Try
			EvvezoDataGridView1.CopySelectedCellsToClipboard(Nothing)
		Catch ex As Exception
			Utilities.ErrorsFromGUI(True, ex, "", Nothing)
		End Try
	End Sub
End Class
