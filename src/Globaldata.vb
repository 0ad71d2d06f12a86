''' <summary>
''' Shared state for the whole application: a thread limit with a running count, a form array
''' indexed 0 through that limit, per-window open flags, and the startup folder as configuration
''' location.
''' </summary>
Module Globaldata
Public maxThreadCount As Integer = 5
Public currentThreadCount As Integer = 0
Public frmResume(maxThreadCount) As Form
Public isopenSitemapIndex As Boolean = False
Public isopenChangeExisting As Boolean = False
Public isopenSitemapConfiguration As Boolean = False
Public isopenCompleteProcess As Boolean = False
Public isopenIncompleteProcess As Boolean = False
Public frmIncomplete As Form
Public isopenGeneralSettings As Boolean = False
Public frm As Form
Public configFileLocation As String = System.Windows.Forms.Application.StartupPath
End Module
