/*
 * Declares the dispatch interface through which managed code calls the control, and the coclass
 * interface that joins it with the event interface. Each call is dispatched by its DispId, so the
 * id, not the member's position or name, decides which control method runs. Arguments are
 * marshalled as declared, with strings passed as BSTRs. ISDNPhone derives from both interfaces and
 * carries CoClass, so it is the type client code creates, and one reference to it exposes both the
 * calls and the events.
 */
using System.Runtime.InteropServices;

namespace ISDNPhoneCtlProject
{
    /// <summary>
    /// Default interface of the control: the methods ISDNPhoneClass implements, with the same
    /// DispIds and marshalling. Calls go through IDispatch by DispId, so the members need not
    /// match the control's vtable order.
    /// </summary>
    [ComImport]
    [Guid("38FF59A6-15C3-4CA2-9DF0-EFCB82510DC0")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _ISDNPhone
    {
        /// <summary>
        /// The ids are not contiguous: they rise from here, with gaps further down. Each one must
        /// equal the id the control itself uses, because a wrong id would reach another method or
        /// make the call fail.
        /// </summary>
        [DispId(1610809362)]
        bool makeCall([In, MarshalAs(UnmanagedType.BStr)] string CalledNumber, [In, MarshalAs(UnmanagedType.BStr)] string OwnNumber);

        /// <summary>
        /// CallType is passed in and out by reference, so the caller must pass a variable and read
        /// it after the call, since the control may write a new value into it.
        /// </summary>
        [DispId(1610809363)]
        bool makeCallExt([In, MarshalAs(UnmanagedType.BStr)] string CalledNumber, [In, MarshalAs(UnmanagedType.BStr)] string OwnNumber, [In, MarshalAs(UnmanagedType.BStr)] string CalledSub, [In, MarshalAs(UnmanagedType.BStr)] string OwnSub, [In, Out] ref short CallType);

        [DispId(1610809364)]
        bool hangUp();

        /// <summary>
        /// Struct marshalling makes the result a VARIANT. The runtime type of the returned object
        /// therefore depends on what the control puts in it and has to be checked before use;
        /// CallResume below works the same way.
        /// </summary>
        [DispId(1610809365)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object hangUpDirty();

        [DispId(1610809366)]
        bool startListen();

        [DispId(1610809367)]
        bool stopListen();

        [DispId(1610809368)]
        bool startListenDTMF();

        [DispId(1610809369)]
        bool stopListenDTMF();

        [DispId(1610809370)]
        bool startCAPI();

        [DispId(1610809371)]
        bool stopCAPI();

        /// <summary>
        /// Both arguments pass by reference, as a 32-bit and a 16-bit integer, and the control may
        /// overwrite either one.
        /// </summary>
        [DispId(1610809372)]
        bool manualData([In, Out] ref int lp_DataBuffer, [In, Out] ref short packetsize);

        [DispId(1610809373)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Message2Text([In, Out] ref byte MainCmd, [In, Out] ref byte SubCmd);

        [DispId(1610809374)]
        bool isConnected();

        [DispId(1610809375)]
        bool isConnecting();

        [DispId(1610809376)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string isConnectedWith();

        [DispId(1610809377)]
        bool isDisconnecting();

        [DispId(1610809378)]
        bool isPlaying();

        [DispId(1610809379)]
        bool isRecording();

        [DispId(1610809380)]
        bool isSuspended();

        [DispId(1610809381)]
        bool isHeld();

        /// <summary>
        /// Each supports_ method takes its ctrl argument by reference and returns a short rather
        /// than a bool, so its answer is a numeric code, not a yes or no.
        /// </summary>
        [DispId(1610809383)]
        short supports_DTMF([In, Out] ref short ctrl);

        [DispId(1610809384)]
        short supports_SupplementaryServices([In, Out] ref short ctrl);

        [DispId(1610809385)]
        short supports_SuspendResume([In, Out] ref short ctrl);

        [DispId(1610809386)]
        short supports_CallTransfer([In, Out] ref short ctrl);

        [DispId(1610809387)]
        short supports_CallForward([In, Out] ref short ctrl);

        [DispId(1610809388)]
        short supports_CallDeflect([In, Out] ref short ctrl);

        [DispId(1610809389)]
        short supports_HoldRetrieve([In, Out] ref short ctrl);

        [DispId(1610809390)]
        short supports_3PTY([In, Out] ref short ctrl);

        [DispId(1610809391)]
        int getHeldCallPLCI();

        [DispId(1610809392)]
        int getCallPLCI();

        [DispId(1610809393)]
        int getSuspendedCallPLCI();

        [DispId(1610809394)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getSuspendedCallID();

        [DispId(1610809395)]
        bool startPlayFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath);

        [DispId(1610809396)]
        bool stopPlayFile();

        [DispId(1610809397)]
        bool startRecordFile([In, Out, MarshalAs(UnmanagedType.BStr)] ref string FilePath);

        [DispId(1610809398)]
        bool stopRecordFile();

        [DispId(1610809399)]
        bool CallHold();

        [DispId(1610809400)]
        bool CallRetrieve();

        [DispId(1610809401)]
        bool CallSuspend();

        [DispId(1610809402)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object CallResume();

        /// <summary>
        /// Returns nothing, so unlike most methods here no success value comes back to the caller;
        /// the same holds for CallForwardingDeactivate.
        /// </summary>
        [DispId(1610809403)]
        void CallForwardingActivate([In, MarshalAs(UnmanagedType.BStr)] string fromNum, [In, MarshalAs(UnmanagedType.BStr)] string toNum, [In] short cftype);

        [DispId(1610809404)]
        void CallForwardingDeactivate([In, MarshalAs(UnmanagedType.BStr)] string fromNum, [In] short cftype);

        [DispId(1610809405)]
        bool Call3PTYStart([In, Out] ref int heldPLCI);

        [DispId(1610809406)]
        bool Call3PTYStop([In, Out] ref int heldPLCI);

        [DispId(1610809430)]
        void Testfuncs();

        [DispId(1610809435)]
        bool sendDTMF([In, MarshalAs(UnmanagedType.BStr)] string Tone, [In] short Duration, [In] short Pause);

        [DispId(1610809441)]
        bool CallECT([In, Out] ref int heldPLCI);

        [DispId(1610809446)]
        bool pickUp();
    }

    /// <summary>
    /// Coclass interface: the default interface plus the events; "new ISDNPhone()" creates an
    /// ISDNPhoneClass. Shares the default interface's Guid.
    /// </summary>
    [ComImport]
    [Guid("38FF59A6-15C3-4CA2-9DF0-EFCB82510DC0")]
    [CoClass(typeof(ISDNPhoneClass))]
    public interface ISDNPhone : _ISDNPhone, __ISDNPhone_Event
    {
    }
}
