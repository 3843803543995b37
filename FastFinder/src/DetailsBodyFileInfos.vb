' Declares a dockable panel with no members of its own, so all behavior comes from DockContent.
Imports WeifenLuo.WinFormsUI.Docking

Public Class DetailsBodyFileInfos
  Inherits DockContent

End Class
