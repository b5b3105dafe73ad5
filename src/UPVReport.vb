Imports System.Drawing.Printing

''' <summary>
''' Printable report. The owner draws the pages in its PrintPage handler; HasFooter tells it to add
''' a footer line to each page.
''' </summary>
Public Class UPVReport
    Inherits PrintDocument

    Public Property HasFooter() As Boolean

    ''' <summary>
    ''' Shows the pages in a preview window, from which the user can also print them.
    ''' </summary>
    Public Sub PrintPreview()
        Using Preview As New PrintPreviewDialog
            Preview.Document = Me
            Preview.Size = New Size(800, 650)
            Preview.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Lets the user choose the printer, then prints; Cancel prints nothing.
    ''' </summary>
    Public Sub PrintDialog()
        Using Dialog As New System.Windows.Forms.PrintDialog
            Dialog.Document = Me
            If Dialog.ShowDialog() = DialogResult.OK Then Print()
        End Using
    End Sub

End Class
