/*
 * Wraps three COM controls (AxePas, AxHash and AxePas1) so Windows Forms code can host them and
 * call them as ordinary methods. Each wrapper keeps one piece of state: a typed interface field
 * that AttachInterfaces fills from GetOcx(). Every public method checks that field first and
 * throws InvalidActiveXStateException, naming itself, if the field is null. Otherwise it forwards
 * its arguments unchanged and returns the control's result, if there is one. The two device
 * wrappers expose the same set of operations; AxePas passes buffers and names as single ref/out
 * bytes, while AxePas1 uses string and object and returns several results instead of using out
 * buffers.
 */
namespace AxePasModLib {
    using System;
    using System.Windows.Forms;
    
    
    /// <summary>
    /// DesignTimeVisible lets the designer show this control. The ClsidAttribute GUID is the same
    /// one the constructor passes to the base class, so if one changes the other must change too.
    /// Its interface, IePas, passes buffers and names as a single ref or out System.Byte and gives
    /// their lengths as separate int arguments.
    /// </summary>
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{a123a483-e1c8-4f45-a94b-8e88e6ac627d}")]
    public class AxePas : ActiveX.AxHost {
        
        /// <summary>
        /// This field is assigned only in AttachInterfaces. It stays null until then, or if that
        /// assignment never succeeds. Every public method tests it before using it, so a null here
        /// turns each call into InvalidActiveXStateException.
        /// </summary>
        private ePasModLib.IePas ocx;
        
        /// <summary>
        /// The CLSID is written here without braces, but it is the same GUID as in the
        /// ClsidAttribute above.
        /// </summary>
        public AxePas() : 
                base("a123a483-e1c8-4f45-a94b-8e88e6ac627d") {
        }
        
        /// <summary>
        /// Shows the pattern every method below repeats: check ocx, then forward. Nothing is caught
        /// here, so any exception raised by the control's call reaches the caller unchanged. The
        /// exception names the member and marks the failure as a method invocation rather than a
        /// property access.
        /// </summary>
        public virtual void CreateContext(int lFlags, int lApiVersion) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateContext", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreateContext(lFlags, lApiVersion);
        }
        
        /// <summary>
        /// The wrapper does not track whether a context exists. Calling this twice, or before
        /// CreateContext, is passed straight through to the control.
        /// </summary>
        public virtual void DeleteContext() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteContext", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DeleteContext();
        }
        
        /// <summary>
        /// pAppID is a single byte passed by reference, and this wrapper gives no length for it.
        /// Any change the control makes to that byte is visible to the caller after return.
        /// </summary>
        public virtual void OpenDevice(int lFlags, ref System.Byte pAppID) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OpenDevice", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.OpenDevice(lFlags, ref pAppID);
        }
        
        /// <summary>
        /// Takes no arguments, so the null check on ocx is the only condition this wrapper
        /// enforces.
        /// </summary>
        public virtual void CloseDevice() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseDevice", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CloseDevice();
        }
        
        /// <summary>
        /// pFileInfo is passed by ref, so the control can both read the struct and write into it.
        /// The caller's copy reflects any changes after the call.
        /// </summary>
        public virtual void CreateFile(int lFlags, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreateFile(lFlags, ref pFileInfo);
        }
        
        /// <summary>
        /// Only an integer ID identifies the file here. No name or struct is involved.
        /// </summary>
        public virtual void DeleteFile(int lFlags, int lFileID) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DeleteFile(lFlags, lFileID);
        }
        
        /// <summary>
        /// Combines a file ID with a ref WFileInfo. As with CreateFile, the struct the caller
        /// passes can come back modified.
        /// </summary>
        public virtual void OpenFile(int lFlags, int lFileID, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OpenFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.OpenFile(lFlags, lFileID, ref pFileInfo);
        }
        
        /// <summary>
        /// Takes no ID, so the wrapper holds no per-file handle of its own between OpenFile and
        /// CloseFile.
        /// </summary>
        public virtual void CloseFile() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CloseFile();
        }
        
        /// <summary>
        /// Passes both an integer ID and a name given as a single ref byte. The wrapper does not
        /// decide which of the two the control uses.
        /// </summary>
        public virtual void GetFileInfo(int lFlags, int lID, ref System.Byte pName, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFileInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetFileInfo(lFlags, lID, ref pName, ref pFileInfo);
        }
        
        /// <summary>
        /// pBuffer is a single out byte, and the requested count travels separately in
        /// lBytesToRead. pBytesRead is written by the control. The wrapper does not compare it with
        /// lBytesToRead; it hands back whatever the control sets.
        /// </summary>
        public virtual void Read(int lFlags, int lOffset, out System.Byte pBuffer, int lBytesToRead, out int pBytesRead) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Read", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Read(lFlags, lOffset, out pBuffer, lBytesToRead, out pBytesRead);
        }
        
        /// <summary>
        /// Mirrors Read, except pBuffer is ref rather than out, so the caller supplies its
        /// contents. pBytesWritten is returned as the control sets it, and the wrapper does not
        /// check it against lBytesToWrite.
        /// </summary>
        public virtual void Write(int lFlags, int lOffset, ref System.Byte pBuffer, int lBytesToWrite, out int pBytesWritten) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Write", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Write(lFlags, lOffset, ref pBuffer, lBytesToWrite, out pBytesWritten);
        }
        
        /// <summary>
        /// Name and GUID are each a single ref byte with no length argument. Only pDirInfo is a
        /// struct, and any changes the control makes to it are visible to the caller.
        /// </summary>
        public virtual void CreateDir(int lFlags, ref System.Byte pName, ref System.Byte pGUID, ref ePasModLib.WDirInfo pDirInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreateDir(lFlags, ref pName, ref pGUID, ref pDirInfo);
        }
        
        /// <summary>
        /// Takes both a directory ID and a name, in that order, matching the layout of ChangeDir.
        /// </summary>
        public virtual void DeleteDir(int lFlags, int lDirID, ref System.Byte pName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DeleteDir(lFlags, lDirID, ref pName);
        }
        
        /// <summary>
        /// In this interface pPath is a single out int, and the requested depth lMaxLevel is passed
        /// separately. pRetLevel reports back whatever level count the control writes.
        /// </summary>
        public virtual void GetCurrentDir(int lFlags, out int pPath, int lMaxLevel, out int pRetLevel) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCurrentDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetCurrentDir(lFlags, out pPath, lMaxLevel, out pRetLevel);
        }
        
        /// <summary>
        /// Has the same argument layout as DeleteDir: flags, ID, then name as a ref byte.
        /// </summary>
        public virtual void ChangeDir(int lFlags, int lDirID, ref System.Byte pName) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChangeDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ChangeDir(lFlags, lDirID, ref pName);
        }
        
        /// <summary>
        /// lIndex is forwarded as given, and the wrapper applies no range check. Repeated calls
        /// with different indexes each fill the ref WFileInfo anew.
        /// </summary>
        public virtual void Directory(int lFlags, int lIndex, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Directory", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Directory(lFlags, lIndex, ref pFileInfo);
        }
        
        /// <summary>
        /// The caller owns pBuffer and states its size in lSizeOfBuffer. The wrapper passes both
        /// through without checking that they agree.
        /// </summary>
        public virtual void GenRandom(int lFlags, ref System.Byte pBuffer, int lSizeOfBuffer) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GenRandom", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GenRandom(lFlags, ref pBuffer, lSizeOfBuffer);
        }
        
        /// <summary>
        /// Carries two buffers with two size arguments: pBuffer/lBufferSize going in, and
        /// pResponse/lRespSize coming out. returnedLength is set by the control. All three size
        /// arguments are plain ints, so swapping them still compiles.
        /// </summary>
        public virtual void HashToken(int lFlags, int lRefData, ref System.Byte pBuffer, int lBufferSize, out System.Byte pResponse, int lRespSize, out int returnedLength) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HashToken", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.HashToken(lFlags, lRefData, ref pBuffer, lBufferSize, out pResponse, lRespSize, out returnedLength);
        }
        
        /// <summary>
        /// Unlike most methods, this takes no flags. It names two key IDs, and pDigest is an out
        /// byte with no size argument.
        /// </summary>
        public virtual void MD5HMAC(int lKeyID1, int lKeyID2, ref System.Byte pText, int lTextLen, out System.Byte pDigest) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MD5HMAC", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MD5HMAC(lKeyID1, lKeyID2, ref pText, lTextLen, out pDigest);
        }
        
        /// <summary>
        /// The data and its length are forwarded as is. A failure inside the control surfaces as an
        /// exception from this call, not as a return value.
        /// </summary>
        public virtual void Verify(int lFlags, ref System.Byte pData, int lDataLen) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Verify", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Verify(lFlags, ref pData, lDataLen);
        }
        
        /// <summary>
        /// Old and new codes each carry their own length, in the order old code, old size, new
        /// code, new length. Reordering the int arguments still compiles, so keep this order.
        /// </summary>
        public virtual void ChangeCode(int lFlags, ref System.Byte pOldCode, int lSizeOfOldCode, ref System.Byte pNewCode, int lNewCodeLen) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChangeCode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ChangeCode(lFlags, ref pOldCode, lSizeOfOldCode, ref pNewCode, lNewCodeLen);
        }
        
        /// <summary>
        /// Only a flags value is forwarded, and the wrapper keeps no security state of its own to
        /// reset.
        /// </summary>
        public virtual void ResetSecurityState(int lFlags) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResetSecurityState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ResetSecurityState(lFlags);
        }
        
        /// <summary>
        /// Has the same signature as SetProperty. Which way the data flows is decided only by which
        /// method is called. Here pPropData is ref, so the control can write the property into it;
        /// lPropSize is the size the caller supplies.
        /// </summary>
        public virtual void GetProperty(int lFlags, ref System.Byte pRefData, ref System.Byte pPropData, int lPropSize) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetProperty(lFlags, ref pRefData, ref pPropData, lPropSize);
        }
        
        /// <summary>
        /// Same arguments as GetProperty, but here the caller fills pPropData before the call.
        /// </summary>
        public virtual void SetProperty(int lFlags, ref System.Byte pRefData, ref System.Byte pPropData, int lPropSize) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetProperty(lFlags, ref pRefData, ref pPropData, lPropSize);
        }
        
        /// <summary>
        /// GetAccessInfo and SetAccessInfo share one signature. Both pass WAccessInfo by ref, so
        /// even the setter can see changes the control makes to the struct.
        /// </summary>
        public virtual void GetAccessInfo(int lFlags, ref ePasModLib.WAccessInfo pAccessInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetAccessInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetAccessInfo(lFlags, ref pAccessInfo);
        }
        
        public virtual void SetAccessInfo(int lFlags, ref ePasModLib.WAccessInfo pAccessInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetAccessInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetAccessInfo(lFlags, ref pAccessInfo);
        }
        
        /// <summary>
        /// Takes no flags. The ref struct is forwarded for the control to fill.
        /// </summary>
        public virtual void GetVersionInfo(ref ePasModLib.WVersionInfo pVersionInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVersionInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetVersionInfo(ref pVersionInfo);
        }
        
        /// <summary>
        /// Follows the same pattern as GetVersionInfo, using WSysInfo.
        /// </summary>
        public virtual void GetSysInfo(ref ePasModLib.WSysInfo pSysInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSysInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetSysInfo(ref pSysInfo);
        }
        
        /// <summary>
        /// Forwards only flags. Calling it does not clear or reset the ocx field, so the wrapper
        /// stays usable afterwards.
        /// </summary>
        public virtual void Cleanup(int lFlags) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Cleanup", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Cleanup(lFlags);
        }
        
        /// <summary>
        /// The int comes straight from the control. retVal only holds it long enough to return it.
        /// </summary>
        public virtual int GetLibVersion() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetLibVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetLibVersion();
            return retVal;
        }
        
        public virtual int GetDriverVersion() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDriverVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetDriverVersion();
            return retVal;
        }
        
        /// <summary>
        /// Casts the object from GetOcx() to IePas and stores it. Any exception, such as a failed
        /// cast, is swallowed, so ocx keeps its earlier value and the fault shows up later as
        /// InvalidActiveXStateException from the first method call. If GetOcx() returns null, the
        /// cast yields null without throwing, with the same result.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((ePasModLib.IePas)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
    
    
    /// <summary>
    /// Wraps a separate COM class that exposes only two hashing calls through IHash. Its
    /// ClsidAttribute GUID must match the string in its constructor.
    /// </summary>
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{ca858a00-72a5-4b04-85e1-8e12b2d8535d}")]
    public class AxHash : ActiveX.AxHost {
        
        /// <summary>
        /// Like AxePas.ocx, this is set only in AttachInterfaces, and a null value makes both
        /// methods throw.
        /// </summary>
        private ePasModLib.IHash ocx;
        
        /// <summary>
        /// This GUID string must stay in step with the ClsidAttribute on the class.
        /// </summary>
        public AxHash() : 
                base("ca858a00-72a5-4b04-85e1-8e12b2d8535d") {
        }
        
        /// <summary>
        /// Takes a string and returns an untyped object. This wrapper does not fix the result's
        /// type, so callers must cast it themselves.
        /// </summary>
        public virtual object MD5Hash(string pData) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MD5Hash", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object retVal = this.ocx.MD5Hash(pData);
            return retVal;
        }
        
        /// <summary>
        /// pKey1, pKey2 and pDigest are all ref object, so the control can replace any of them. The
        /// caller sees the new values after return.
        /// </summary>
        public virtual void MD5HMAC(string pData, string pAuthKey, ref object pKey1, ref object pKey2, ref object pDigest) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MD5HMAC", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MD5HMAC(pData, pAuthKey, ref pKey1, ref pKey2, ref pDigest);
        }
        
        /// <summary>
        /// Same as in AxePas: a failed cast or any other exception is swallowed and leaves ocx
        /// unchanged.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((ePasModLib.IHash)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
    
    
    /// <summary>
    /// Exposes the same set of operations as AxePas, through IePas1. Here names are string, and
    /// buffers and IDs are object. Read, GenRandom, HashToken and GetCurrentDir return their data
    /// instead of filling an out parameter. The order of the two attributes has no effect.
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{25720bc4-3033-458c-b304-ffa8d7dad085}")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxePas1 : ActiveX.AxHost {
        
        /// <summary>
        /// Typed as IePas1, not IePas, so the two wrappers cannot share a field or interface
        /// reference.
        /// </summary>
        private ePasModLib.IePas1 ocx;
        
        /// <summary>
        /// This CLSID must match the ClsidAttribute above and differs from the one AxePas uses.
        /// </summary>
        public AxePas1() : 
                base("25720bc4-3033-458c-b304-ffa8d7dad085") {
        }
        
        /// <summary>
        /// The check-then-forward pattern is identical to AxePas.CreateContext.
        /// </summary>
        public virtual void CreateContext(int lFlags, int lApiVersion) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateContext", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreateContext(lFlags, lApiVersion);
        }
        
        public virtual void DeleteContext() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteContext", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DeleteContext();
        }
        
        /// <summary>
        /// appID is an object passed by value here, where AxePas takes a ref byte. The control
        /// therefore cannot hand a changed value back through it.
        /// </summary>
        public virtual void OpenDevice(int lFlags, object appID) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OpenDevice", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.OpenDevice(lFlags, appID);
        }
        
        public virtual void CloseDevice() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseDevice", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CloseDevice();
        }
        
        public virtual void CreateFile(int lFlags, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreateFile(lFlags, ref pFileInfo);
        }
        
        public virtual void DeleteFile(int lFlags, int lFileID) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DeleteFile(lFlags, lFileID);
        }
        
        public virtual void OpenFile(int lFlags, int lFileID, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("OpenFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.OpenFile(lFlags, lFileID, ref pFileInfo);
        }
        
        public virtual void CloseFile() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CloseFile", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CloseFile();
        }
        
        /// <summary>
        /// name is a string rather than a ref byte. pFileInfo is still a ref struct and can come
        /// back modified.
        /// </summary>
        public virtual void GetFileInfo(int lFlags, int lID, string name, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetFileInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetFileInfo(lFlags, lID, name, ref pFileInfo);
        }
        
        /// <summary>
        /// Returns the data as an object instead of using an out buffer. pBytesRead is still an out
        /// int, and the wrapper does not compare it with lBytesToRead.
        /// </summary>
        public virtual object Read(int lFlags, int lOffset, int lBytesToRead, out int pBytesRead) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Read", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object retVal = this.ocx.Read(lFlags, lOffset, lBytesToRead, out pBytesRead);
            return retVal;
        }
        
        /// <summary>
        /// buffer is an object passed by value. lBytesToWrite is forwarded separately and not
        /// checked against it.
        /// </summary>
        public virtual void Write(int lFlags, int lOffset, object buffer, int lBytesToWrite, out int pBytesWritten) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Write", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Write(lFlags, lOffset, buffer, lBytesToWrite, out pBytesWritten);
        }
        
        /// <summary>
        /// name is a string and gUID an object, both passed by value. Only pDirInfo can carry
        /// changes back to the caller.
        /// </summary>
        public virtual void CreateDir(int lFlags, string name, object gUID, ref ePasModLib.WDirInfo pDirInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CreateDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.CreateDir(lFlags, name, gUID, ref pDirInfo);
        }
        
        public virtual void DeleteDir(int lFlags, int lDirID, string name) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DeleteDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.DeleteDir(lFlags, lDirID, name);
        }
        
        /// <summary>
        /// Returns the path as an object instead of the out int used in AxePas. pRetLevel is still
        /// an out parameter.
        /// </summary>
        public virtual object GetCurrentDir(int lFlags, int lMaxLevel, out int pRetLevel) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCurrentDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object retVal = this.ocx.GetCurrentDir(lFlags, lMaxLevel, out pRetLevel);
            return retVal;
        }
        
        public virtual void ChangeDir(int lFlags, int lDirID, string name) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChangeDir", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ChangeDir(lFlags, lDirID, name);
        }
        
        public virtual void Directory(int lFlags, int lIndex, ref ePasModLib.WFileInfo pFileInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Directory", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Directory(lFlags, lIndex, ref pFileInfo);
        }
        
        /// <summary>
        /// Only the requested size goes in. The random data comes back as the returned object, not
        /// through a caller-owned buffer.
        /// </summary>
        public virtual object GenRandom(int lFlags, int lSizeOfBuffer) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GenRandom", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object retVal = this.ocx.GenRandom(lFlags, lSizeOfBuffer);
            return retVal;
        }
        
        /// <summary>
        /// The response is the returned object, so there is no lRespSize argument as there is in
        /// AxePas. returnedLength is set by the control.
        /// </summary>
        public virtual object HashToken(int lFlags, int lRefData, object buffer, int lBufferSize, out int returnedLength) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HashToken", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            object retVal = this.ocx.HashToken(lFlags, lRefData, buffer, lBufferSize, out returnedLength);
            return retVal;
        }
        
        /// <summary>
        /// pText is a string, but lTextLen is still passed separately. The wrapper does not derive
        /// it from pText.Length. pDigest is ref object, so the control can replace it.
        /// </summary>
        public virtual void MD5HMAC(int lKeyID1, int lKeyID2, string pText, int lTextLen, ref object pDigest) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MD5HMAC", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.MD5HMAC(lKeyID1, lKeyID2, pText, lTextLen, ref pDigest);
        }
        
        /// <summary>
        /// Unlike most methods in this class, Verify keeps AxePas's ref byte form for its data.
        /// </summary>
        public virtual void Verify(int lFlags, ref System.Byte pData, int lDataLen) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Verify", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Verify(lFlags, ref pData, lDataLen);
        }
        
        /// <summary>
        /// Also keeps the ref byte form, with the same argument order as AxePas.ChangeCode.
        /// </summary>
        public virtual void ChangeCode(int lFlags, ref System.Byte pOldCode, int lSizeOfOldCode, ref System.Byte pNewCode, int lNewCodeLen) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ChangeCode", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ChangeCode(lFlags, ref pOldCode, lSizeOfOldCode, ref pNewCode, lNewCodeLen);
        }
        
        public virtual void ResetSecurityState(int lFlags) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ResetSecurityState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ResetSecurityState(lFlags);
        }
        
        /// <summary>
        /// Returns the property as a string instead of writing a ref buffer. lPropSize is still
        /// forwarded unchanged.
        /// </summary>
        public virtual string GetProperty(int lFlags, string refData, int lPropSize) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            string retVal = this.ocx.GetProperty(lFlags, refData, lPropSize);
            return retVal;
        }
        
        /// <summary>
        /// propData is an object passed by value, so the control cannot return data through it.
        /// </summary>
        public virtual void SetProperty(int lFlags, string refData, object propData, int lPropSize) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetProperty", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetProperty(lFlags, refData, propData, lPropSize);
        }
        
        public virtual void GetAccessInfo(int lFlags, ref ePasModLib.WAccessInfo pAccessInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetAccessInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetAccessInfo(lFlags, ref pAccessInfo);
        }
        
        public virtual void SetAccessInfo(int lFlags, ref ePasModLib.WAccessInfo pAccessInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetAccessInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetAccessInfo(lFlags, ref pAccessInfo);
        }
        
        public virtual void GetVersionInfo(ref ePasModLib.WVersionInfo pVersionInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetVersionInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetVersionInfo(ref pVersionInfo);
        }
        
        public virtual void GetSysInfo(ref ePasModLib.WSysInfo pSysInfo) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetSysInfo", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.GetSysInfo(ref pSysInfo);
        }
        
        public virtual void Cleanup(int lFlags) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Cleanup", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Cleanup(lFlags);
        }
        
        public virtual int GetLibVersion() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetLibVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetLibVersion();
            return retVal;
        }
        
        public virtual int GetDriverVersion() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetDriverVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.GetDriverVersion();
            return retVal;
        }
        
        /// <summary>
        /// Swallows any exception just as the other two wrappers do. A failed cast to IePas1 leaves
        /// ocx as it was.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((ePasModLib.IePas1)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
}
