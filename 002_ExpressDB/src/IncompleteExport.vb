''' <summary>
''' Lists the records a HiTrack export could not write (Module1's HiTrack export): the caller puts
''' the count in LabelControl1 and one line per record in MemoEdit1. OK closes it.
''' </summary>
Public Class IncompleteExport
End Class
