''' <summary>
''' The About dialog as AboutViewPresenter sees it (AboutView); the presenter needs no member of it.
''' </summary>
Public Interface IAboutView
End Interface
