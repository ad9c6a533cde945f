' Stand-in for Internet Explorer's DOM interop assembly (Microsoft.mshtml), which no package registry
' serves. It declares only the types and members that Form1 uses, so the project builds off Windows;
' nothing here implements them, since only Internet Explorer's engine hands out a document.

Public Interface HTMLDocument
    ReadOnly Property childNodes As Object
    ReadOnly Property title As String
End Interface

Public Interface IHTMLElement
    ReadOnly Property innerHTML As String
End Interface

Public Interface HTMLFormElement
End Interface

Public Interface IHTMLElementCollection
End Interface
