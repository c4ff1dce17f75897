/*
 * Declares a COM interface, bound by its GUID, whose two dispatch-numbered calls read and write a
 * pair of end points passed as IDispatch objects.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace LanroLio;

[ComImport]
[Guid("C4799CD9-D4CE-4452-BE95-64FC26016DD0")]
[TypeLibType(4176)]
public interface ISimulationSpringFeatureData
{
  /// <summary>
  /// Both objects and their two integer codes come back through out parameters, with the result in
  /// the bool return.
  /// </summary>
  [MethodImpl(MethodImplOptions.InternalCall)]
  [DispId(1)]
  bool GetEndPoints([MarshalAs(UnmanagedType.IDispatch)] out object PDirDisp1, [MarshalAs(UnmanagedType.IDispatch)] out object PDirDisp2, out int Type1, out int Type2);

  /// <summary>
  /// Only the two objects are passed here, not the integer codes.
  /// </summary>
  [MethodImpl(MethodImplOptions.InternalCall)]
  [DispId(2)]
  bool SetEndPoints([In] [MarshalAs(UnmanagedType.IDispatch)] object PDirDisp1, [In] [MarshalAs(UnmanagedType.IDispatch)] object PDirDisp2);
}
