' Stand-in for WindowsHookLib, the outside library of global keyboard and mouse hooks (not to be had here).
Option Strict On
Option Explicit On

Namespace Global.WindowsHookLib
End Namespace
