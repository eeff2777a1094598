' Stand-in for the mshtml interop interfaces that ZalvaRenGUIUtilities' WebBrowser reads a page's height through:
' IHTMLDocument2 (body), IHTMLDocument3 (documentElement) and IHTMLElement2 (scrollHeight).
' Mono's WebBrowser control has no browser engine here: its Document stays Nothing, so nothing
' implements these at run time and the caller falls back to the header height.

Public Interface IHTMLElement2
    ReadOnly Property scrollHeight As Integer
End Interface

Public Interface IHTMLDocument2
    ReadOnly Property body As IHTMLElement2
End Interface

Public Interface IHTMLDocument3
    ReadOnly Property documentElement As IHTMLElement2
End Interface
