' Value type pairing two PointF points, ptDepart and ptArrivee, with a Boolean, valide.
Imports System.Drawing.Drawing2D

Public Structure SegmentFond
    Dim ptDepart As PointF
    Dim ptArrivee As PointF
    Dim valide As Boolean
End Structure
