' The view model that MvvmContext1 attaches to MainView. It binds nothing.
Public Class MainViewModel
End Class
