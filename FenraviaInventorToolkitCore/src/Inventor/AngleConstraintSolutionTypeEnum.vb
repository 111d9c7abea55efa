' Lists the solution types an angle constraint can report, as integers fixed by the COM type
' library.
Option Strict Off
Option Explicit On

Imports Fenravia.InventorToolkit.Core
Namespace Global.Inventor

	''' <summary>AngleConstraintSolutionTypeEnum Enumeration</summary>
	<System.Runtime.InteropServices.Guid("082C501F-1830-4281-A92D-1B2E747525A5"),  _
	System.Runtime.InteropServices.TypeIdentifier("D98A091D-3A0F-4C3E-B36E-61F62068D488", "Inventor.AngleConstraintSolutionTypeEnum")>  _
	Public Enum AngleConstraintSolutionTypeEnum As Integer
		''' <summary>
		''' These exact numbers must stay as they are to match the values the COM side returns.
		''' </summary>
		kDirectedSolution = 78593
		kUndirectedSolution = 78594
		kReferenceVectorSolution = 78595
	End Enum
End Namespace
