' Stand-in for MT.WindowsUI's splitter (the library is not to be had here): the Windows Forms splitter.
Public Class MTSplitter
    Inherits Splitter
End Class
