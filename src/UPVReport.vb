Imports System.Drawing.Printing

''' <summary>
''' Printable report. The owner draws the pages in its PrintPage handler; HasFooter tells it to add
''' a footer line to each page.
''' </summary>
Public Class UPVReport
    Inherits PrintDocument

    Public Property HasFooter() As Boolean

    ''' <summary>
    ''' The preview window, kept for every preview of this report: under Mono a new window shows no
    ''' page of a document that an earlier, disposed window has shown.
    ''' </summary>
    Private Preview As PrintPreviewDialog

    ''' <summary>
    ''' Shows the pages in a preview window, from which the user can also print them.
    ''' </summary>
    Public Sub PrintPreview()
        If Preview Is Nothing Then Preview = New PrintPreviewDialog With {.Document = Me, .Size = New Size(800, 650)}
        Preview.ShowDialog()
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
