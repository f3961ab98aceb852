' Stand-in for Balloon.NET, an outside balloon-help library that no package registry serves.
' The program declares a WindowsHook component (frmEngineering, ImageThumbnail) and a BalloonHelp
' field (ImageThumbnail) and calls no member of either, so these are the two types and nothing more.
' Balloon help itself is shown through TicControlLibrary.TicButton.showBalloonHelp.
Namespace Balloon.NET
Public Class BalloonHelp
End Class
End Namespace

Namespace Balloon.NET.Hooks
Public Class WindowsHook
    Inherits System.ComponentModel.Component
End Class
End Namespace
