/*
 * Exposes a COM-registered telephony client to managed code as a class whose methods are all
 * extern, so the runtime sends every call to the COM server named by the class GUID. A caller
 * creates the object, which activates that server, then calls members whose DispId and MarshalAs
 * attributes fix how each value crosses: 32-bit integers as I4, text as BSTRs, floats as R4, and
 * single bytes as I1 or U1. Data goes into the server through plain parameters and comes back
 * through I4 or BSTR return values or in/out ref parameters. Asynchronous notifications arrive
 * through the nine extern events bound to the source interface listed on the class. The class
 * declares no fields, so any state between calls lives in the COM object, and because no member
 * sets PreserveSig, a failing HRESULT from the server is thrown as an exception rather than
 * returned.
 */
namespace IAXCLIENTCOMLib
{


    /// <summary>
    /// Runtime-callable wrapper for the COM class with this GUID. Creating an instance activates
    /// the registered COM server, and every extern member below is routed to that object rather
    /// than having a managed body.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("B6403A58-DE0C-4408-BC22-49F10E0361E1")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute("IAXCLIENTCOMLib.IIAXClientEvent\0\0")]
    public class IAXClientClass : IIAXClient, IAXClient, IIAXClientEvent_Event
    {
        
        /// <summary>
        /// Each member is an InternalCall extern whose DispId must equal the one in the type
        /// library. Late-bound callers dispatch by that number, so renumbering or reordering
        /// members breaks them even when the names still match.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual extern int IAXC_initialize([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int nCalls);

        /// <summary>
        /// Both strings are marshaled as BSTRs. A null managed string is passed as a null BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual extern void IAXC_set_callerid([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string name, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string number);

        /// <summary>
        /// Takes no arguments and returns nothing, so the caller learns it finished only because
        /// the call returned, and a failing HRESULT is seen only as an exception. Calling it does
        /// not release the managed wrapper. That is a separate step, done through
        /// Marshal.ReleaseComObject or left to the garbage collector, and the object stays
        /// referenced until then.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual extern void IAXC_shutdown();

        /// <summary>
        /// Both format arguments are passed as 32-bit integers, and the engine interprets their
        /// values.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual extern void IAXC_set_formats([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int perferred, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int allowed);

        /// <summary>
        /// The level value is handed to the engine unchanged. Processing is stopped through
        /// IAXC_stop_processing_thread.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual extern void IAXC_start_processing_thread([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int level);

        /// <summary>
        /// This counterpart to IAXC_start_processing_thread has no level argument, so the caller
        /// does not need to keep the level it passed at start in order to stop. Like the other void
        /// members, it gives back no status value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual extern void IAXC_stop_processing_thread();

        /// <summary>
        /// The number goes in as a BSTR, so a null string crosses as a null BSTR. The result comes
        /// back as a signed 32-bit I4. The wrapper keeps no copy of the returned value. Members
        /// that act on one call, such as IAXC_answer_call, IAXC_select_call and IAXC_busy, take an
        /// integer the caller must supply each time.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual extern int IAXC_call([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string num);

        /// <summary>
        /// Credentials and host are sent as three separate BSTRs in the order user, pass, host.
        /// Swapping any two of them still compiles, because all three are strings.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual extern int IAXC_register([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string user, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pass, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string host);

        /// <summary>
        /// The id is a value the caller supplies, and remove is a 32-bit integer flag.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual extern void IAXC_unregister([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int id, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int remove);

        /// <summary>
        /// callNo is an I4 the caller chooses, and the wrapper does no range check. A negative,
        /// zero or stale number reaches the COM method unchanged. The method is void, so the only
        /// sign of a rejected number on the managed side is an exception from a failing HRESULT.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual extern void IAXC_answer_call([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int callNo);

        /// <summary>
        /// Takes no arguments and returns nothing. Whatever it acts on is decided entirely from
        /// state held in the COM object, because the wrapper has no fields that could select a
        /// call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual extern void IAXC_dump_all_calls();

        /// <summary>
        /// No argument names a call, and the class keeps no fields. The managed caller therefore
        /// cannot say which call this acts on, and any choice is made inside the COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual extern void IAXC_dump_call();

        /// <summary>
        /// Also takes no call number, unlike IAXC_answer_call and IAXC_busy, which each take a
        /// callNo. Code that switches between answering and rejecting cannot hand both members the
        /// same argument list.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual extern void IAXC_reject_call();

        /// <summary>
        /// The digit crosses as a one-byte signed value (I1) even though the managed type is byte.
        /// IAXC_PlayDTMF marshals its byte as U1, and IAXC_PlayDTMF_Interval takes an sbyte, so the
        /// three touch-tone members do not share one parameter type.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(14)]
        public virtual extern void IAXC_send_dtmf([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I1)] byte digit);

        /// <summary>
        /// The duration crosses as an I4, so it cannot go above 2147483647, and negative values
        /// reach the server as they are. As with every member here, the managed thread that makes
        /// the call waits until the COM method returns.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual extern void IAXC_millisleep([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int ms);

        /// <summary>
        /// The threshold crosses as a 4-byte float (R4). IAXC_set_silence_db_threshold is a
        /// separate entry point that takes an integer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual extern void IAXC_set_silence_threshold([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.R4)] float thr);

        /// <summary>
        /// To the wrapper, mode is an opaque 32-bit integer. No enum is declared for it in this
        /// class, so nothing on the managed side limits which values may be passed.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual extern void IAXC_set_audio_output([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int mode);

        /// <summary>
        /// Takes the same kind of callNo as IAXC_answer_call, IAXC_busy and IAXC_ringing, and
        /// passes it through without validation. It returns nothing, so an unknown number shows up
        /// on the managed side only as an exception if the server reports a failing HRESULT.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(18)]
        public virtual extern void IAXC_select_call([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int callNo);

        /// <summary>
        /// All four arguments are in/out. Their current values are sent to the engine and
        /// overwritten on return, so initialize them before the call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(19)]
        public virtual extern int IAXC_AudioDevicesGetSatus([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int nDevs, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int @in, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int @out, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int ring);

        /// <summary>
        /// DevNr is the only pure input. Every ref argument, including the four strings, is both
        /// sent and replaced, so a string passed in may come back as a different instance.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(20)]
        public virtual extern int IAXC_AudioDevicesGetOne([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int DevNr, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string DevName, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int capabilities, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int devID, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int hostAPI, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string hostAPIName, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string guid, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string devicePath);

        /// <summary>
        /// Selects the input, output and ring devices plus a mode flag in one call, returning a
        /// 32-bit status.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(21)]
        public virtual extern int IAXC_audio_devices_set([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int input, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int output, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int ring, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int intExclusiveMode);

        /// <summary>
        /// Takes no arguments. Events are delivered through the connection point declared on the
        /// class, not through a delegate passed here.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(22)]
        public virtual extern void IAXC_SetEventCallback();

        /// <summary>
        /// Takes no arguments and returns an I4. It pairs with IAXC_set_filters, which takes the
        /// same int type, so a value read here can be passed straight back there. The wrapper does
        /// no translation in either direction and caches nothing, so each call reaches the COM
        /// object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(23)]
        public virtual extern int IAXC_get_filters();

        /// <summary>
        /// The integer is passed as it is. The wrapper does not combine it with the value from
        /// IAXC_get_filters, so a caller that wants to change only part of the current value must
        /// first read it there, adjust it, and pass the result here.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(24)]
        public virtual extern void IAXC_set_filters([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int filters);

        /// <summary>
        /// Unlike IAXC_call, which takes only a number string and returns an int, this takes an I4
        /// call number first, then the target as a BSTR, and returns nothing. A null target string
        /// crosses as a null BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(25)]
        public virtual extern void IAXC_blind_transfer_call([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int callNo, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string number);

        /// <summary>
        /// The single argument is forwarded unchanged. The matching getter is IAXC_mic_boost_get.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(26)]
        public virtual extern int IAXC_mic_boost_set([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int foo);

        /// <summary>
        /// Takes no arguments and returns an I4. It is the read side of the pair whose setter takes
        /// a single int named foo. Nothing is cached on the managed side, so the value always comes
        /// from the COM object at the moment of the call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(27)]
        public virtual extern int IAXC_mic_boost_get();

        /// <summary>
        /// Takes a call number and a second integer. IAXC_unquelch takes only the call number.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(28)]
        public virtual extern int IAXC_quelch([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int callNo, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int MOH);

        /// <summary>
        /// Takes only the call number, named call here rather than callNo. The second integer that
        /// IAXC_quelch takes is not passed again, so the caller does not need to keep that value
        /// for this call. Returns an I4.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(29)]
        public virtual extern int IAXC_unquelch([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int call);

        /// <summary>
        /// Takes no arguments and returns the input level as an I4. Together with
        /// IAXC_input_level_set it forms a get and set pair over plain 32-bit integers with no unit
        /// conversion in the wrapper.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(30)]
        public virtual extern int IAXC_input_level_get();

        /// <summary>
        /// The level is sent as an I4 and an I4 is returned. Unlike the void setters for formats or
        /// filters, this setter gives the caller a value to inspect after the call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(31)]
        public virtual extern int IAXC_input_level_set([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int level);

        /// <summary>
        /// Output counterpart of IAXC_input_level_get, with the same shape: no arguments and an I4
        /// result read directly from the COM object each time.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(32)]
        public virtual extern int IAXC_output_level_get();

        /// <summary>
        /// Same shape as IAXC_input_level_set, with one I4 in and one I4 out. Keep the input and
        /// output members apart when editing, because all four take or return identical types and a
        /// swap would still compile.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(33)]
        public virtual extern int IAXC_output_level_set([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int level);

        /// <summary>
        /// The version is returned as a BSTR that the marshaler converts to a managed string.
        /// IAXC_get_version returns the version as separate integers instead.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        [global::System.Runtime.InteropServices.DispIdAttribute(34)]
        public virtual extern string IAXC_version();

        /// <summary>
        /// sndID crosses as an I4 and nothing is returned. An id that matches no sound, such as
        /// zero or one already stopped, still reaches the COM method unchanged, and the managed
        /// caller gets no value showing whether anything was stopped.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(35)]
        public virtual extern void IAXC_stop_sound([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int sndID);

        /// <summary>
        /// Marshaled as U1, an unsigned byte, so the values 0 to 255 mean the same on both sides.
        /// For example, (byte)'7' is 55 in managed code and natively. IAXC_send_dtmf differs: there
        /// the same managed byte crosses as I1, so 200 reads as -56 on the native side.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(36)]
        public virtual extern void IAXC_PlayDTMF([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.U1)] byte key);

        /// <summary>
        /// The wave argument is a BSTR. The returned integer is the value to use wherever a sound
        /// id is expected, such as the sndID of IAXC_stop_sound.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(37)]
        public virtual extern int IAXC_play_ring([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string wave);

        /// <summary>
        /// encrypt is an I4 rather than a bool, so any 32-bit value can be passed. A managed bool
        /// needs an explicit conversion such as flag ? 1 : 0, and the method gives back no status.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(38)]
        public virtual extern void IAXC_set_encryption([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int encrypt);

        /// <summary>
        /// Takes an I4 followed by a BSTR, and the string parameter is named version. A null string
        /// crosses as a null BSTR, and nothing is returned.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(39)]
        public virtual extern void IAXC_debug_iax_set([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int debug, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string version);

        /// <summary>
        /// regNumber is an I4 the caller must supply. The wrapper keeps nothing from
        /// IAXC_start_poke or IAXC_register, so the caller has to keep whatever number it intends
        /// to pass here.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(40)]
        public virtual extern void IAXC_stop_poke([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int regNumber);

        /// <summary>
        /// Arguments go in the order id, host, user, interval, whereas IAXC_register takes user
        /// before host. Keep the order when editing call sites.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(41)]
        public virtual extern int IAXC_start_poke([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int id, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string host, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string user, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int interval);

        /// <summary>
        /// The key is an sbyte, unlike the byte used by the other touch-tone members, so char or
        /// byte values need an explicit cast.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(42)]
        public virtual extern int IAXC_PlayDTMF_Interval([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I1)] sbyte key, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int interval);

        /// <summary>
        /// The threshold is an integer here, in contrast to the float taken by
        /// IAXC_set_silence_threshold.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(43)]
        public virtual extern void IAXC_set_silence_db_threshold([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int threshold);

        /// <summary>
        /// Takes one callNo as an I4 and returns nothing. It has the same signature as IAXC_ringing
        /// just below, so swapping the two compiles but sends a different DispId.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(44)]
        public virtual extern void IAXC_busy([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int callNo);

        /// <summary>
        /// Same signature as IAXC_busy: one I4 callNo, no result. The two differ only in DispId, 45
        /// here and 44 there, and that number is what late-bound callers dispatch on.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(45)]
        public virtual extern void IAXC_ringing([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int callNo);

        /// <summary>
        /// A read-only query returning an I4. No setter for it is declared in this class, so
        /// nothing on the managed side can change the value this reports.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(46)]
        public virtual extern int IAXC_input_buffer_len();

        /// <summary>
        /// Output counterpart of IAXC_input_buffer_len: no arguments, an I4 result, and no matching
        /// setter in this class.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(47)]
        public virtual extern int IAXC_output_buffer_len();

        /// <summary>
        /// enable is an I4, not a bool. C# has no implicit conversion from bool to int, so a flag
        /// has to be passed as, for example, enabled ? 1 : 0.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(48)]
        public virtual extern void IAXC_jitter_iax_set([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int enable);

        /// <summary>
        /// tn is an opaque I4 forwarded unchanged. The method is void, so the only failure the
        /// caller can observe is an exception from a failing HRESULT.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(49)]
        public virtual extern void IAXC_set_test_mode([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int tn);

        /// <summary>
        /// prefs crosses as an I4. No getter for it is declared here, so a caller that needs the
        /// current value has to track what it last passed.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(50)]
        public virtual extern void IAXC_set_audio_prefs([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int prefs);

        /// <summary>
        /// The five ref integers are in/out and are overwritten with major, minor, revision, build
        /// and cpu in that order.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(51)]
        public virtual extern int IAXC_get_version([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int major, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int minor, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int revision, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int build, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int cpu);

        /// <summary>
        /// Takes no call number and returns an I4. Mute and unmute are two separate entry points,
        /// not one setter with a flag as IAXC_jitter_iax_set has, so toggling means choosing
        /// between the two.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(52)]
        public virtual extern int IAXC_mute();

        /// <summary>
        /// The opposite of IAXC_mute, with the same shape: no arguments and an I4 result. The
        /// wrapper keeps no muted flag of its own, so the current state is known only to the COM
        /// object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(53)]
        public virtual extern int IAXC_unmute();

        /// <summary>
        /// The three strings are in/out BSTRs and are replaced by the engine's values on return.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(54)]
        public virtual extern int IAXC_get_last_reg_md5_data([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string challenge, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string secret, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] ref string hash);

        /// <summary>
        /// level goes in as an I4 and an I4 comes back. Unlike the input and output level pairs,
        /// this class has no loopback getter, so the value set here cannot be read back through a
        /// matching member.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(55)]
        public virtual extern int IAXC_set_loopback_level([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int level);

        /// <summary>
        /// The window handle travels as an in/out 32-bit integer, so the engine may write a value
        /// back into it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(56)]
        public virtual extern int IAXC_show_control_panel([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int hParentWnd);

        /// <summary>
        /// The call count, name and number are passed again here, in the same order as
        /// IAXC_initialize followed by IAXC_set_callerid.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(57)]
        public virtual extern int IAXC_rescan_audio([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int num_calls, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string name, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string number);

        /// <summary>
        /// quality is the only float (R4). The other five settings are 32-bit integers, so argument
        /// order matters where integer values could be mixed up.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(58)]
        public virtual extern int IAXC_set_speex_settings([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int decode_enhance, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.R4)] float quality, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int bitrate, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int vbr, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int abr, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int complexity);

        /// <summary>
        /// Mirrors IAXC_set_speex_settings with the same order and types, but every argument is
        /// in/out and overwritten on return.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(59)]
        public virtual extern int IAXC_get_speex_settings([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int decode_enhance, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.R4)] ref float quality, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int bitrate, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int vbr, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int abr, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int complexity);

        /// <summary>
        /// Same shape as IAXC_play_ring: a BSTR wave argument and an I4 result. A null string
        /// crosses as a null BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(60)]
        public virtual extern int IAXC_play_hangup([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string wave);

        /// <summary>
        /// Begin and end are separate calls carrying the same digit. Each begin is meant to be
        /// paired with an end for that digit.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(61)]
        public virtual extern void IAXC_send_dtmf_begin([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I1)] byte digit);

        /// <summary>
        /// Uses the same I1 marshaling as IAXC_send_dtmf_begin, so the identical byte should go to
        /// both. For example, (byte)'#' is 35 in each call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(62)]
        public virtual extern void IAXC_send_dtmf_end([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I1)] byte digit);

        /// <summary>
        /// Both ref integers are sent and overwritten with the input and output latency.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(63)]
        public virtual extern int IAXC_get_latency([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int p_in_latency, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int p_out_latency);

        /// <summary>
        /// Takes no arguments and returns nothing. The class declares no fields, so the wrapper
        /// itself has nothing to reset alongside this call, and everything it affects lives in the
        /// COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(64)]
        public virtual extern void IAXC_Reset();

        /// <summary>
        /// Four in/out integers, returned in the order net speaker, net mic, pa speaker, pa mic.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(65)]
        public virtual extern int IAXC_audio_loop_info([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int p_net_speaker, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int p_net_mic, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int p_pa_speaker, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Out()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] ref int p_pa_mic);

        /// <summary>
        /// debug is an I4. This setter does not subscribe to the Loopstats event declared below, so
        /// handlers for that event still have to be attached with += on their own.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(66)]
        public virtual extern void IAXC_loopstats_set([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int debug);

        /// <summary>
        /// The password is sent as a BSTR, and the result is a 32-bit status.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)]
        [global::System.Runtime.InteropServices.DispIdAttribute(67)]
        public virtual extern int IAXC_update_password([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pass);

        /// <summary>
        /// The port crosses as a 32-bit integer, and the engine interprets its value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(68)]
        public virtual extern void IAXC_set_upd_port([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.I4)] int port);

        /// <summary>
        /// Extern event whose add and remove the runtime implements against the source interface
        /// listed on the class. Adding a handler with += connects it to notifications from the COM
        /// object, and -= disconnects it. Its argument list comes from
        /// IIAXClientEvent_LevelsEventHandler, not from this class.
        /// </summary>
        public virtual extern event IIAXClientEvent_LevelsEventHandler Levels;
        /// <summary>
        /// Handler arguments are fixed by IIAXClientEvent_MessagesEventHandler. A handler that is
        /// never removed stays referenced through this wrapper, so its target object remains
        /// reachable for as long as the wrapper is.
        /// </summary>
        public virtual extern event IIAXClientEvent_MessagesEventHandler Messages;
        /// <summary>
        /// Distinct from the status integer returned by IAXC_register. A result that arrives
        /// through this event comes by the event path after the method has returned, so the caller
        /// has to keep state across the two.
        /// </summary>
        public virtual extern event IIAXClientEvent_RegistrationEventHandler Registration;
        /// <summary>
        /// Like the other events, attaching needs no prior method call on the class. The runtime
        /// handles += itself, not through IAXC_SetEventCallback or any other member here.
        /// </summary>
        public virtual extern event IIAXClientEvent_TextEventHandler Text;
        /// <summary>
        /// An error delivered here is not the exception raised for a failing HRESULT on a method
        /// call. Code that only wraps method calls in try and catch will not see these, so they
        /// need a handler of their own.
        /// </summary>
        public virtual extern event IIAXClientEvent_ErrorEvEventHandler ErrorEv;
        /// <summary>
        /// Events here are multicast. Attaching the same method twice means it can run twice per
        /// notification, and each -= removes only one attachment.
        /// </summary>
        public virtual extern event IIAXClientEvent_StateEventHandler State;
        /// <summary>
        /// Handler arguments are fixed by IIAXClientEvent_NetstatEventHandler. The wrapper adds no
        /// filtering or buffering, so every notification the server raises for this event reaches
        /// every attached handler.
        /// </summary>
        public virtual extern event IIAXClientEvent_NetstatEventHandler Netstat;
        /// <summary>
        /// Separate from IAXC_send_dtmf, IAXC_PlayDTMF and the begin and end pair. The wrapper has
        /// no managed code linking sending a digit to this event, so any firing is decided by the
        /// COM object.
        /// </summary>
        public virtual extern event IIAXClientEvent_DTMFEventHandler DTMF;
        /// <summary>
        /// Pairs by name with IAXC_loopstats_set, but they share no managed state. The wrapper
        /// imposes no order between attaching a handler here and calling that setter.
        /// </summary>
        public virtual extern event IIAXClientEvent_LoopstatsEventHandler Loopstats;
    }
}
