' Declares a public class that has no fields, methods or other members.
Option Explicit On
Option Strict On

Public Class PdfExport

End Class
