Imports PdfEdit
Imports PdfEdit.Pdf

Namespace DocumentMergeSplitExtractRemove
    ''' <summary>
    ''' Page helpers over PdfEdit documents. Page numbers passed in are 1-based. The Pages
    ''' collection is indexed from 0, hence the "- 1" on every lookup.
    ''' </summary>
    Friend Class DocumentUtil
        ''' <summary>
        ''' Merges every page of both documents. All of pdf1 comes first, then all of pdf2. For
        ''' example, a 3-page pdf1 gives the list 1, 2, 3.
        ''' </summary>
        Public Shared Function MergePDFDocument(pdf1 As PdfDocument, pdf2 As PdfDocument) As PdfDocument

            ' Get the document 1 page numbers
            Dim pdf1pages As New List(Of Integer)()
            For i As Integer = 0 To pdf1.PageCount - 1
                pdf1pages.Add(i + 1)
            Next

            ' Get the document 2 page numbers
            Dim pdf2pages As New List(Of Integer)()
            For i As Integer = 0 To pdf2.PageCount - 1
                pdf2pages.Add(i + 1)
            Next

            ' merge the documents
            Return MergePDFDocuments(pdf1, pdf2, pdf1pages, pdf2pages)
        End Function

        ''' <summary>
        ''' Merge selected pages of 2 given PdfDocuments into output document
        ''' </summary>
        ''' <param name="pdf1">Document 1 to merge</param>
        ''' <param name="pdf2">Document 2 to merge</param>
        ''' <param name="pdf1Pages">List of pages numbers to be merged from document 1</param>
        ''' <param name="pdf2Pages">List of pages numbers to be merged from document 2</param>
        ''' <returns>Merged PdfDocument with specified pages</returns>
        Public Shared Function MergePDFDocuments(pdf1 As PdfDocument, pdf2 As PdfDocument, pdf1Pages As List(Of Integer), pdf2Pages As List(Of Integer)) As PdfDocument
            ' check the given page numbers
            If pdf1Pages IsNot Nothing Then
                ' All numbers are checked before any page is copied. One bad number therefore
                ' throws and produces no partial output.
                For i As Integer = 0 To pdf1Pages.Count - 1
                    If pdf1Pages(i) < 1 OrElse pdf1Pages(i) > pdf1.Pages.Count Then
                        Throw New Exception([String].Format("Page number {0} doesn't exist in the document.", pdf1Pages(i)))
                    End If
                Next
            End If
            If pdf2Pages IsNot Nothing Then
                For i As Integer = 0 To pdf2Pages.Count - 1
                    If pdf2Pages(i) < 1 OrElse pdf2Pages(i) > pdf2.Pages.Count Then
                        Throw New Exception([String].Format("Page number {0} doesn't exist in the document.", pdf2Pages(i)))
                    End If
                Next
            End If

            ' Create a new document
            Dim outputDocument As New PdfDocument()

            ' add pages from doc1 starting from the first page
            If pdf1Pages IsNot Nothing Then
                For Each page1 As Integer In pdf1Pages
                    ' Pages are added in list order. A number listed twice adds that page twice.
                    outputDocument.AddPage(pdf1.Pages(page1 - 1))
                Next
            End If

            ' add pages from doc2 starting from the first page
            If pdf2Pages IsNot Nothing Then
                For Each page2 As Integer In pdf2Pages
                    ' Pages from pdf2 always follow every selected page of pdf1.
                    outputDocument.AddPage(pdf2.Pages(page2 - 1))
                Next
            End If

            ' return the new document
            Return outputDocument
        End Function

        ''' <summary>
        ''' Extract the selected pages from document into a new one
        ''' </summary>
        ''' <param name="pdfInput">PdfDocument where the pages are extracted from</param>
        ''' <param name="pdfPages">Page numbers to extract from the given document</param>
        ''' <returns>PdfDocument consisting of the given page numbers</returns>
        Public Shared Function ExtractPDFPages(pdfInput As PdfDocument, pdfPages As List(Of Integer)) As PdfDocument
            ' check the given page numbers
            If pdfPages IsNot Nothing Then
                For i As Integer = 0 To pdfPages.Count - 1
                    If pdfPages(i) < 1 OrElse pdfPages(i) > pdfInput.Pages.Count Then
                        Throw New Exception([String].Format("Page number {0} doesn't exist in the document.", pdfPages(i)))
                    End If
                Next
            End If

            ' Create a new document
            Dim outputDocument As New PdfDocument()

            ' add the selected pages to the new doc
            If pdfPages IsNot Nothing Then
                For Each page As Integer In pdfPages
                    ' The order of pdfPages is kept, so this can also reorder pages. For example, {3,
                    ' 1} gives page 3 and then page 1.
                    outputDocument.AddPage(pdfInput.Pages(page - 1))
                Next
            End If

            ' return the output document
            Return outputDocument
        End Function

        ''' <summary>
        ''' Split the input PDF into two different documents
        ''' </summary>
        ''' <param name="pdfInput">Input document</param>
        ''' <param name="page">Last page of the first part</param>
        ''' <param name="pdfOutput1">Split output part 1</param>
        ''' <param name="pdfOutput2">Split output part 2</param>
        Public Shared Sub SplitPDF(pdfInput As PdfDocument, page As Integer, ByRef pdfOutput1 As PdfDocument, ByRef pdfOutput2 As PdfDocument)
            ' check the given page number
            If page < 1 OrElse page > pdfInput.Pages.Count Then
                Throw New Exception([String].Format("Page number {0} doesn't exist in the document.", page))
            End If

            ' create a new first output document
            pdfOutput1 = New PdfDocument()
            ' Indices 0 to page - 1 are pages 1 to page. For example, page = 2 in a 5-page input
            ' puts pages 1-2 in part 1 and pages 3-5 in part 2.
            For i As Integer = 0 To page - 1
                pdfOutput1.AddPage(pdfInput.Pages(i))
            Next

            ' create a new second output document
            pdfOutput2 = New PdfDocument()
            ' When page equals the page count, this loop does not run and pdfOutput2 has no pages.
            For i As Integer = page To pdfInput.Pages.Count - 1
                pdfOutput2.AddPage(pdfInput.Pages(i))
            Next
        End Sub

        ''' <summary>
        ''' Remove the selected pages from the document
        ''' </summary>
        ''' <param name="pdfInput">PdfDocument where the pages are removed from</param>
        ''' <param name="pdfPages">Page numbers to remove from the given document</param>
        ''' <returns>PdfDocument consisting of the unlisted page numbers</returns>
        Public Shared Function RemovePDFPages(pdfInput As PdfDocument, pdfPages As List(Of Integer)) As PdfDocument
            ' check the given page numbers
            If pdfPages IsNot Nothing Then
                For i As Integer = 0 To pdfPages.Count - 1
                    If pdfPages(i) < 1 OrElse pdfPages(i) > pdfInput.Pages.Count Then
                        Throw New Exception([String].Format("Page number {0} doesn't exist in the document.", pdfPages(i)))
                    End If
                Next
            End If

            ' Create a new document
            Dim outputDocument As New PdfDocument()

            ' add all the pages that are not listed to the new doc
            For i As Integer = 0 To pdfInput.PageCount - 1
                ' The loop index is compared as i + 1 against the 1-based numbers. A number listed
                ' twice still removes its page only once. Listing every page gives an empty
                ' document.
                If pdfPages IsNot Nothing AndAlso pdfPages.Contains(i + 1) Then
                    Continue For
                End If
                outputDocument.AddPage(pdfInput.Pages(i))
            Next

            ' return the output document
            Return outputDocument
        End Function

    End Class
End Namespace
