' Declares an IDispatch COM interface that reads an angle constraint's angle parameter, reference
' vector entity and solution type through fixed dispatch IDs.
Option Strict Off
Option Explicit On

Imports Fenravia.InventorToolkit.Core
Imports System
Imports System.Runtime.InteropServices

Namespace Global.Inventor
	''' <summary>
	''' TypeIdentifier and the GUID let this declaration stand for the interop type with the same
	''' GUID.
	''' </summary>
	<ComImport(),  _
	Guid("9048CE40-F6A5-422D-A816-CBE5E03B28D6"),  _
	InterfaceType(ComInterfaceType.InterfaceIsIDispatch),  _
	TypeIdentifier()>  _
	Public Interface AngleConstraint
		<DispId(100665089)> _
		ReadOnly Property Angle() As <MarshalAs(UnmanagedType.Interface)> Parameter
		<DispId(100665093)> _
		ReadOnly Property ReferenceVectorEntity() As <MarshalAs(UnmanagedType.IDispatch)> Object
		<DispId(100665094)> _
		ReadOnly Property SolutionType() As AngleConstraintSolutionTypeEnum
	End Interface
End Namespace
