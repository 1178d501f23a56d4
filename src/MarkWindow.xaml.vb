''' <summary>
''' Pairs with MarkWindow.xaml: an untitled, transparent frame that callers place over a window,
''' so no code is needed here.
''' </summary>
Class MarkWindow

End Class
