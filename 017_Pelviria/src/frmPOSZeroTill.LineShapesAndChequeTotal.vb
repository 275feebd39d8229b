' Declares the form's line-drawing shape fields and exposes a decimal cheque total as a read-write
' property. The shape fields are listed in groups: ShapeContainer1 comes before ten line shapes,
' and each of ShapeContainer2 through ShapeContainer6 is followed by a single line shape.
Imports System.Data.SqlClient
Imports System.Printing
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class frmPOSZeroTill
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods marked with Handles respond to these shapes' events, and each field
    ''' stays Nothing until it is assigned.
    ''' </summary>
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape9 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape8 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape7 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape14 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape17 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape22 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape25 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape29 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape30 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents LineShape31 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer3 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer4 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer5 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Private WithEvents ShapeContainer6 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents LineShape5 As Microsoft.VisualBasic.PowerPacks.LineShape

    ''' <summary>
    ''' The getter and setter pass straight through to _TotalChequeValue, so a read returns the last
    ''' value set. Zero and negative values are stored unchanged, with no rounding or range check.
    ''' </summary>
    Public Property _TotalCheque() As Decimal
        Get
            Return _TotalChequeValue
        End Get
        Set(ByVal Value As Decimal)
            _TotalChequeValue = Value
        End Set
    End Property

End Class
