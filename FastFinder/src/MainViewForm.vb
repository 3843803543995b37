' Declares a dockable window with an empty body that relies entirely on inherited DockContent
' behavior.
Imports WeifenLuo.WinFormsUI.Docking

Public Class MainViewForm
  Inherits DockContent


End Class
