/*
 * Declares a COM-imported control class with no managed method bodies. Each extern member marked
 * InternalCall is forwarded by the runtime to the native object named by the Guid, which `new
 * ISDNPhoneClass()` creates through COM activation. Calls reach it through the _ISDNPhone and
 * ISDNPhone interfaces the class implements. ComSourceInterfaces hooks up __ISDNPhone so the
 * native object can raise events into managed handlers. Strings cross as BSTRs and object results
 * as VARIANTs; ref arguments are copied in and back out, so the native side may change them.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ISDNPhoneCtlProject
{
    [ComImport]
    [Guid("A31E5FF8-13C0-45C1-B76E-8770028A8EE8")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FControl)]
    [ComSourceInterfaces("ISDNPhoneCtlProject.__ISDNPhone\0\0")]
    public partial class ISDNPhoneClass : _ISDNPhone, ISDNPhone, __ISDNPhone_Event
    {
        /// <summary>
        /// Both numbers go in as BSTRs and are not written back. As a COM interop default, the bool
        /// result arrives as a VARIANT_BOOL and is converted to a managed bool.
        /// </summary>
        [DispId(1610809362)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool makeCall([In, MarshalAs(UnmanagedType.BStr)] string CalledNumber, [In, MarshalAs(UnmanagedType.BStr)] string OwnNumber);

        /// <summary>
        /// CallType is passed by reference, so the caller must supply a short variable rather than
        /// a constant. Whatever the native side leaves in it is copied back after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809363)]
        public virtual extern bool makeCallExt([In, MarshalAs(UnmanagedType.BStr)] string CalledNumber, [In, MarshalAs(UnmanagedType.BStr)] string OwnNumber, [In, MarshalAs(UnmanagedType.BStr)] string CalledSub, [In, MarshalAs(UnmanagedType.BStr)] string OwnSub, [In, Out] ref short CallType);

        [DispId(1610809364)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool hangUp();

        /// <summary>
        /// The result is a VARIANT unpacked into object, so callers must check its runtime type. A
        /// VT_EMPTY result comes back as null.
        /// </summary>
        [DispId(1610809365)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object hangUpDirty();

        [DispId(1610809366)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool startListen();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809367)]
        public virtual extern bool stopListen();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809368)]
        public virtual extern bool startListenDTMF();

        [DispId(1610809369)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool stopListenDTMF();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809370)]
        public virtual extern bool startCAPI();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809371)]
        public virtual extern bool stopCAPI();

        /// <summary>
        /// Each ref argument marshals a single value in and out. The native side receives the
        /// address of one int and one short, not of an array.
        /// </summary>
        [DispId(1610809372)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool manualData([In, Out] ref int lp_DataBuffer, [In, Out] ref short packetsize);

        /// <summary>
        /// Both bytes are passed by reference and may be rewritten by the call. The returned BSTR
        /// becomes a managed string, and a null BSTR becomes null.
        /// </summary>
        [DispId(1610809373)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Message2Text([In, Out] ref byte MainCmd, [In, Out] ref byte SubCmd);

        /// <summary>
        /// Each of these status queries takes no arguments and returns a bool read straight from
        /// the native object. The managed side caches nothing, so every call crosses into COM.
        /// </summary>
        [DispId(1610809374)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool isConnected();

        [DispId(1610809375)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool isConnecting();

        /// <summary>
        /// A null BSTR from the native side turns into a null string here, so callers should not
        /// assume a non-empty value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809376)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string isConnectedWith();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809377)]
        public virtual extern bool isDisconnecting();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        public virtual extern bool isPlaying();

        [DispId(1610809379)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool isRecording();

        [DispId(1610809380)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool isSuspended();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809381)]
        public virtual extern bool isHeld();

        /// <summary>
        /// Every supports_ method from here to supports_3PTY has this same shape: a short returned
        /// and a short ctrl passed by reference. ctrl's value after the call is whatever the native
        /// side wrote.
        /// </summary>
        [DispId(1610809383)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short supports_DTMF([In, Out] ref short ctrl);

        [DispId(1610809384)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short supports_SupplementaryServices([In, Out] ref short ctrl);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809385)]
        public virtual extern short supports_SuspendResume([In, Out] ref short ctrl);

        [DispId(1610809386)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short supports_CallTransfer([In, Out] ref short ctrl);

        [DispId(1610809387)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short supports_CallForward([In, Out] ref short ctrl);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809388)]
        public virtual extern short supports_CallDeflect([In, Out] ref short ctrl);

        [DispId(1610809389)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short supports_HoldRetrieve([In, Out] ref short ctrl);

        [DispId(1610809390)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern short supports_3PTY([In, Out] ref short ctrl);

        /// <summary>
        /// These getters return a plain int. Call3PTYStart, Call3PTYStop and CallECT take an int
        /// heldPLCI by reference, which is the same type.
        /// </summary>
        [DispId(1610809391)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int getHeldCallPLCI();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809392)]
        public virtual extern int getCallPLCI();

        [DispId(1610809393)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int getSuspendedCallPLCI();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(1610809394)]
        public virtual extern string getSuspendedCallID();

        /// <summary>
        /// FilePath is an in/out BSTR, so it must be a string variable. After the call it may refer
        /// to a different string if the native side replaced it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809395)]
        public virtual extern bool startPlayFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809396)]
        public virtual extern bool stopPlayFile();

        /// <summary>
        /// Same in/out BSTR rule as startPlayFile: the path variable may come back replaced.
        /// </summary>
        [DispId(1610809397)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool startRecordFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809398)]
        public virtual extern bool stopRecordFile();

        [DispId(1610809399)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool CallHold();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809400)]
        public virtual extern bool CallRetrieve();

        [DispId(1610809401)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool CallSuspend();

        /// <summary>
        /// Like hangUpDirty, this returns a VARIANT as object, so its runtime type has to be
        /// checked before use.
        /// </summary>
        [DispId(1610809402)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CallResume();

        /// <summary>
        /// This returns void, so there is no bool to test. A failing HRESULT is raised as a
        /// COMException instead.
        /// </summary>
        [DispId(1610809403)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CallForwardingActivate([In, MarshalAs(UnmanagedType.BStr)] string fromNum, [In, MarshalAs(UnmanagedType.BStr)] string toNum, [In] short cftype);

        [DispId(1610809404)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CallForwardingDeactivate([In, MarshalAs(UnmanagedType.BStr)] string fromNum, [In] short cftype);

        /// <summary>
        /// heldPLCI is passed by reference here and in Call3PTYStop and CallECT, so the caller's
        /// variable can be changed by the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809405)]
        public virtual extern bool Call3PTYStart([In, Out] ref int heldPLCI);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809406)]
        public virtual extern bool Call3PTYStop([In, Out] ref int heldPLCI);

        /// <summary>
        /// DispIds jump from 1610809406 to 1610809430 here, and skip again at later members. Each
        /// value must match the control's type library for late-bound calls to dispatch correctly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809430)]
        public virtual extern void Testfuncs();

        /// <summary>
        /// Tone goes in as a BSTR, while Duration and Pause are passed by value as shorts, so they
        /// are never written back.
        /// </summary>
        [DispId(1610809435)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool sendDTMF([In, MarshalAs(UnmanagedType.BStr)] string Tone, [In] short Duration, [In] short Pause);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809441)]
        public virtual extern bool CallECT([In, Out] ref int heldPLCI);

        /// <summary>
        /// Like the other bool methods, the outcome is reported only through the returned value
        /// unless the call fails with an HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809446)]
        public virtual extern bool pickUp();
    }
}
