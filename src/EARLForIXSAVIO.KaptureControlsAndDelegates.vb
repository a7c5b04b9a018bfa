' Declares part of a Windows Forms form: control fields for panels, a button, a picture box, a
' label, grid columns and a background worker, plus three delegate types that each take a target
' control and a value. The delegates' signatures fit Control.Invoke, so a worker thread can hand a
' control update to the UI thread.
Partial Public Class EARLForIXSAVIO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods elsewhere in this partial class bind to these controls' events
    ''' through Handles clauses.
    ''' </summary>
    Friend WithEvents Button_KaptureGetCount As Button
    Friend WithEvents Panel30 As Panel
    Friend WithEvents Panel_RefreshKaptureRecords As Panel
    Friend WithEvents Panel32 As Panel
    Friend WithEvents Panel37 As Panel
    Friend WithEvents Panel33 As Panel
    Friend WithEvents Panel39 As Panel
    Friend WithEvents Panel38 As Panel
    Friend WithEvents PB_DeviceID As PictureBox
    Friend WithEvents Panel_KS1 As Panel
    Friend WithEvents Panel_KS2 As Panel
    Friend WithEvents Panel_KaptureRequestReadButton As Panel
    Friend WithEvents Panel40 As Panel
    Friend WithEvents Panel_KS3 As Panel
    Friend WithEvents Panel45 As Panel
    Friend WithEvents Panel44 As Panel
    Friend WithEvents Panel43 As Panel
    Friend WithEvents Panel42 As Panel
    Friend WithEvents Panel46 As Panel
    Friend WithEvents Panel50 As Panel
    Friend WithEvents Panel49 As Panel
    Friend WithEvents Panel48 As Panel
    Friend WithEvents Panel47 As Panel
    Friend WithEvents DateColumn As DataGridViewTextBoxColumn
    Friend WithEvents TimeColumn As DataGridViewTextBoxColumn
    Friend WithEvents Parameter As DataGridViewTextBoxColumn
    Friend WithEvents Label_KapturePageInfo As Label
    ''' <summary>
    ''' BackgroundWorker runs DoWork on a thread-pool thread, so control updates from there need
    ''' Invoke with delegates like those below.
    ''' </summary>
    Friend WithEvents BW_Continousdata As ComponentModel.BackgroundWorker
    Friend WithEvents Schedule_SlotID As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Combo box cells accept only values from the column's items, otherwise the grid raises
    ''' DataError.
    ''' </summary>
    Friend WithEvents Schedule_RunDays As DataGridViewComboBoxColumn
    Friend WithEvents Schedule_StartTime As DataGridViewTextBoxColumn
    Friend WithEvents Schedule_RunTime As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewComboBoxColumn

#Region " Delegates "

    ''' <summary>
    ''' Define methods to be called back from a search worker thread
    ''' </summary>
    ''' <param name="Label"></param>
    ''' <param name="Text"></param>
    Public Delegate Sub AppendRichTextboxText_Delegate(ByVal Label As RichTextBox, ByVal text As String)

    Public Delegate Sub UpdateLabelText_Delegate(ByVal Label As Label, ByVal value As String)

    ''' <summary>
    ''' ProgressBar.Value throws ArgumentOutOfRangeException when value falls outside Minimum to
    ''' Maximum.
    ''' </summary>
    Public Delegate Sub UpdateProgressBar_Delegate(ByVal Label As ProgressBar, ByVal value As Integer)

#End Region ' Delegates

End Class
