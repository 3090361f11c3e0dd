Imports System.Linq.Expressions
Imports System.Runtime.InteropServices
Imports Xunit
Imports QCAP.NET.X86

Public Class FlagsAndCallbacksTests

    <Fact>
    Public Sub FlagsCombineAndEveryCallbackTypeCrossesAsAFunctionPointer()
        ' QCAP_BROADCAST_FLAG_FULL must equal NETWORK Or ENCODE Or DISPLAY, so FULL is a
        ' combination of those flags rather than a bit of its own.
        Assert.Equal(EXPORTS.BroadCastFlagEnum.QCAP_BROADCAST_FLAG_FULL, EXPORTS.BroadCastFlagEnum.QCAP_BROADCAST_FLAG_NETWORK Or EXPORTS.BroadCastFlagEnum.QCAP_BROADCAST_FLAG_ENCODE Or EXPORTS.BroadCastFlagEnum.QCAP_BROADCAST_FLAG_DISPLAY)
        Assert.Equal(&H10006UI, CUInt(EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_DISPLAY Or EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_RECORD_NUM_00))
        Assert.Equal(&H30002UI, CUInt(EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_RECORD_NUM_00 Or EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_RECORD_NUM_01))

        ' Collects every nested delegate type of EXPORTS. The expected count of 48 fails the test
        ' whenever a callback type is added or removed.
        Dim types = GetType(EXPORTS).GetNestedTypes().Where(Function(t) t.IsSubclassOf(GetType(MulticastDelegate))).ToList()
        Assert.Equal(48, types.Count)
        For Each t In types
            Dim ps = t.GetMethod("Invoke").GetParameters().Select(Function(p) Expression.Parameter(p.ParameterType, p.Name)).ToArray()
            ' An expression tree compiles a handler for whatever signature t has. Its body ignores
            ' the arguments and returns QCAP_RT_SKIP_DISPLAY.
            Dim handler = Expression.Lambda(t, Expression.Constant(EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_DISPLAY), ps).Compile()
            Dim pointer = Marshal.GetFunctionPointerForDelegate(handler)
            Assert.NotEqual(IntPtr.Zero, pointer)
            Dim back = Marshal.GetDelegateForFunctionPointer(pointer, t)
            ' Activator.CreateInstance cannot build a String, so string parameters, including
            ' those whose element type is String, get "x". Every other parameter gets its type's
            ' default instance.
            Dim args = ps.Select(Function(p) If(p.Type.GetElementType() Is GetType(String) OrElse p.Type Is GetType(String), CObj("x"), Activator.CreateInstance(p.Type))).ToArray()
            ' The value returned through the native pointer must be the lambda's constant, which
            ' shows the signature survives the trip both ways.
            Assert.Equal(EXPORTS.ReturnOfCallbackEnum.QCAP_RT_SKIP_DISPLAY, back.DynamicInvoke(args))
        Next
    End Sub

End Class
