' Stand-in for the Internet Explorer interop assembly (Microsoft.mshtml), which is not served:
' the two interfaces SydaNor's main window names for its page document and window. No member is used.
Namespace mshtml
    Public Interface HTMLDocument
    End Interface

    Public Interface HTMLWindow2
    End Interface
End Namespace
