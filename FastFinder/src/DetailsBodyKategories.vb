' Declares a dockable window that inherits all DockContent behavior, adding nothing.
Imports WeifenLuo.WinFormsUI.Docking

Public Class DetailsBodyKategories
    Inherits DockContent

End Class
