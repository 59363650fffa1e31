' Declares the module-level session variable S, which the dialog and widget code call through.
Option Explicit On

Module modGlobal

    Public S As clsSessionEx
End Module
