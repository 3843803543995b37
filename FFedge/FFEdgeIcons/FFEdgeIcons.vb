' FFEdgeIcons.dll holds only Win32 bitmap resources (FFEdgeIcons.res), see FFEdgeIcons.vbproj; it has no code.
