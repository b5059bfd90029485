internal partial class Module1
{
    /// <summary>
    /// Fills caller-supplied native storage as a proxy for a Time value and hands back the same
    /// pointer, so a call can be used directly as an expression. Trace: CreateTimeProxy(p, t) calls
    /// InitTimeProxy(p, t), which calls InitObjectProxy((bu*)p, t) and returns p. This method then
    /// returns that same p. No memory is allocated here; the caller owns the storage before and
    /// after.
    /// </summary>
    internal static unsafe dotnet_connector.il* CreateTimeProxy(dotnet_connector.il* native, odaba.Time value)
    {
        InitTimeProxy(native, value);
        return native;
    }

    /// <summary>
    /// The DateTime wrapper is set up by the generic object-wrapper routine. The storage is
    /// reinterpreted as af*, so its layout must begin with whatever InitObjectWrapper writes. The
    /// original typed pointer is returned unchanged.
    /// </summary>
    internal static unsafe dotnet_connector.ij* CreateDateTimeWrapper(dotnet_connector.ij* native, odaba.DateTime value)
    {
        InitObjectWrapper((dotnet_connector.af*)native, value);
        return native;
    }

    /// <summary>
    /// Looks up the object-level handle and only relabels the pointer type. A DateTime therefore
    /// has the same handle address it would have as a plain object, and no check is made that the
    /// handle really belongs to a DateTime.
    /// </summary>
    internal static unsafe dotnet_connector.io* GetDateTimeHandle(odaba.DateTime that)
    {
        return (dotnet_connector.io*)GetObjectHandle(that);
    }

    /// <summary>
    /// Goes the reverse way from GetDateTimeHandle. The handle is widened to bx*, the object stored
    /// for it is fetched, and the result is narrowed with an explicit cast. That cast throws at run
    /// time if the object under the handle is of another type.
    /// </summary>
    internal static unsafe odaba.DateTime GetDateTime(dotnet_connector.io* native)
    {
        return (odaba.DateTime)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// Uses the object-proxy initialiser. The proxy storage is reinterpreted as bu* and returned
    /// with its original type, so the caller keeps a correctly typed pointer.
    /// </summary>
    internal static unsafe dotnet_connector.ik* InitDateTimeProxy(dotnet_connector.ik* native, odaba.DateTime value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// This is the working half of CreateTimeProxy, and it also sets up Time proxies in the
    /// object-proxy layout. Any change to how Time proxies are initialised belongs here, so that
    /// both entry points keep agreeing.
    /// </summary>
    internal static unsafe dotnet_connector.il* InitTimeProxy(dotnet_connector.il* native, odaba.Time value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// A null managed handle means no managed object is attached, and the call then does nothing.
    /// Otherwise the context is resolved through GetContext and told to disconnect. The same shape
    /// repeats for every Disconnect method in this class.
    /// </summary>
    internal static unsafe void DisconnectContext(dotnet_connector.iw* native, dotnet_connector.hm* managed_handle)
    {
        if (managed_handle != null)
        {
            GetContext(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Each Do hook follows one pattern. It resolves the managed context from the handle, runs the
    /// matching handler, and converts the handler's result with ToNativeInt for the native caller.
    /// If anything throws, ReportException sees the exception first and then it propagates to the
    /// caller unchanged in type. No result is returned in that case.
    /// </summary>
    internal static unsafe int DoAfterCreate(dotnet_connector.hm* dnc_that)
    {
        // The result is assigned only inside try. This compiles because the catch block always
        // ends in a throw, so the return is reached only after a successful call.
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterCreate());
        }
        catch (System.Exception exception)
        {
            // Reporting comes before rethrowing so the exception is recorded even if the caller on
            // the other side of the boundary cannot inspect managed exceptions.
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// This hook works like DoAfterCreate, only the handler called differs. GetContext runs inside
    /// try, so a failure to resolve the handle is also reported before it escapes.
    /// </summary>
    internal static unsafe int DoAfterDelete(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterDelete());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterInitialize(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterInitialize());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterInsert(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterInsert());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterLocate(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterLocate());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Same report-and-rethrow wrapper. Moving ReportException after the throw, or removing it,
    /// would let exceptions reach the native side without being recorded.
    /// </summary>
    internal static unsafe int DoAfterOpen(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterOpen());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterRead(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterRead());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterRefresh(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterRefresh());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterRemove(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterRemove());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Same hook pattern. The context must still resolve from the handle when the reopen
    /// notification arrives, because the lookup happens on every call rather than being cached.
    /// </summary>
    internal static unsafe int DoAfterReopen(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterReopen());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterReset(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterReset());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoAfterStore(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doAfterStore());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Same hook pattern, run before close. The handler's value is passed through ToNativeInt like
    /// every other hook, so the native side receives an int whatever type the handler returns.
    /// </summary>
    internal static unsafe int DoBeforeClose(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeClose());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeCreate(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeCreate());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeDelete(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeDelete());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeInsert(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeInsert());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Same hook pattern for the modify step. Any exception, including one from ToNativeInt, goes
    /// through ReportException before it is rethrown.
    /// </summary>
    internal static unsafe int DoBeforeModify(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeModify());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeOpen(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeOpen());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeRead(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeRead());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeRemove(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeRemove());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeReopen(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeReopen());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Same hook pattern for select. A new hook can be added by copying one of these bodies and
    /// changing only the handler called.
    /// </summary>
    internal static unsafe int DoBeforeSelect(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeSelect());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoBeforeStore(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doBeforeStore());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// The error hooks are built the same way as the before and after hooks. An exception raised
    /// inside an error handler is itself reported and rethrown, not swallowed.
    /// </summary>
    internal static unsafe int DoOnCreateError(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doOnCreateError());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoOnDeleteError(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doOnDeleteError());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoOnInsertError(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doOnInsertError());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoOnOpenError(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doOnOpenError());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    internal static unsafe int DoOnRemoveError(dotnet_connector.hm* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetContext(dnc_that).doOnRemoveError());
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Each Notify method passes a native object id to the matching managed handler. The id goes
    /// through ToManagedLong first, the handler returns nothing, and exceptions are reported and
    /// rethrown as in the Do hooks.
    /// </summary>
    internal static unsafe void NotifyClose(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            // The conversion happens inside try, so an id that ToManagedLong rejects is reported
            // the same way as a failure inside the handler.
            GetContext(dnc_that).notifyClose(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    internal static unsafe void NotifyCreate(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            GetContext(dnc_that).notifyCreate(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    internal static unsafe void NotifyDelete(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            GetContext(dnc_that).notifyDelete(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    /// <summary>
    /// Same notification pattern, here for the dirty state. The handler receives the converted id,
    /// not the raw native value.
    /// </summary>
    internal static unsafe void NotifyDirty(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            GetContext(dnc_that).notifyDirty(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    internal static unsafe void NotifyInsert(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            GetContext(dnc_that).notifyInsert(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    internal static unsafe void NotifyOpen(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            GetContext(dnc_that).notifyOpen(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    internal static unsafe void NotifyRemove(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            GetContext(dnc_that).notifyRemove(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    /// <summary>
    /// Same notification pattern for updates. All eight Notify methods differ only in which handler
    /// they call.
    /// </summary>
    internal static unsafe void NotifyUpdate(dotnet_connector.hm* dnc_that, long iObjectID)
    {
        try
        {
            GetContext(dnc_that).notifyUpdate(ToManagedLong(iObjectID));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    /// <summary>
    /// The native string arrives by value as a g and is turned into a managed string with
    /// ToManagedString before the context handler sees it. Any failure, in conversion or in the
    /// handler, is reported and rethrown.
    /// </summary>
    internal static unsafe void SetContextVariables(dotnet_connector.hm* dnc_that, dotnet_connector.g sString)
    {
        try
        {
            GetContext(dnc_that).setContextVariables(ToManagedString(sString));
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
    }

    /// <summary>
    /// Resolves the Dictionary through its handle. A null handle leaves the call as a no-op.
    /// </summary>
    internal static unsafe void DisconnectDictionary(dotnet_connector.jg* native, dotnet_connector.eb* managed_handle)
    {
        if (managed_handle != null)
        {
            GetDictionary(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Thin entry point: delegates to InitObjectSpaceProxy and returns the storage it was given.
    /// </summary>
    internal static unsafe dotnet_connector.d* CreateObjectSpaceProxy(dotnet_connector.d* native, odaba.ObjectSpace value)
    {
        InitObjectSpaceProxy(native, value);
        return native;
    }

    /// <summary>
    /// Delegates to InitDictionaryProxy, which reuses the ObjectSpace proxy set-up, and returns the
    /// same pointer.
    /// </summary>
    internal static unsafe dotnet_connector.jd* CreateDictionaryProxy(dotnet_connector.jd* native, odaba.Dictionary value)
    {
        InitDictionaryProxy(native, value);
        return native;
    }

    /// <summary>
    /// A Dictionary's handle is its ObjectSpace handle reinterpreted as eb*. Both pointer types
    /// therefore refer to one address for the same object.
    /// </summary>
    internal static unsafe dotnet_connector.eb* GetDictionaryHandle(odaba.Dictionary that)
    {
        return (dotnet_connector.eb*)GetObjectSpaceHandle(that);
    }

    /// <summary>
    /// Widens the handle to ea*, fetches the ObjectSpace, then narrows it with an explicit cast.
    /// That cast throws if the ObjectSpace found is not a Dictionary.
    /// </summary>
    internal static unsafe odaba.Dictionary GetDictionary(dotnet_connector.eb* native)
    {
        return (odaba.Dictionary)GetObjectSpace((dotnet_connector.ea*)native);
    }

    /// <summary>
    /// A Dictionary proxy is set up as an ObjectSpace proxy. Only the pointer type changes in the
    /// cast.
    /// </summary>
    internal static unsafe dotnet_connector.jd* InitDictionaryProxy(dotnet_connector.jd* native, odaba.Dictionary value)
    {
        InitObjectSpaceProxy((dotnet_connector.d*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the EnumeratorDefinition through its handle before disconnecting it. A null handle
    /// means there is nothing to detach.
    /// </summary>
    internal static unsafe void DisconnectEnumeratorDefinition(dotnet_connector.jm* native, dotnet_connector.jn* managed_handle)
    {
        if (managed_handle != null)
        {
            GetEnumeratorDefinition(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitEnumeratorDefinitionProxy, so proxies made here and through the Init method
    /// share one set-up path.
    /// </summary>
    internal static unsafe dotnet_connector.jl* CreateEnumeratorDefinitionProxy(dotnet_connector.jl* native, odaba.EnumeratorDefinition value)
    {
        InitEnumeratorDefinitionProxy(native, value);
        return native;
    }

    /// <summary>
    /// Wrapper set-up goes through the object-level InitObjectWrapper with the storage
    /// reinterpreted as af*.
    /// </summary>
    internal static unsafe dotnet_connector.jk* CreateEnumeratorDefinitionWrapper(dotnet_connector.jk* native, odaba.EnumeratorDefinition value)
    {
        InitObjectWrapper((dotnet_connector.af*)native, value);
        return native;
    }

    /// <summary>
    /// The object-level handle is relabelled as jn*; there is no type check at this point.
    /// </summary>
    internal static unsafe dotnet_connector.jn* GetEnumeratorDefinitionHandle(odaba.EnumeratorDefinition that)
    {
        return (dotnet_connector.jn*)GetObjectHandle(that);
    }

    /// <summary>
    /// The only check that the handle holds an EnumeratorDefinition is the explicit cast, which
    /// throws on a mismatch.
    /// </summary>
    internal static unsafe odaba.EnumeratorDefinition GetEnumeratorDefinition(dotnet_connector.jn* native)
    {
        return (odaba.EnumeratorDefinition)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// The proxy storage is reinterpreted as bu* for the generic object-proxy initialiser and then
    /// returned as jl*.
    /// </summary>
    internal static unsafe dotnet_connector.jl* InitEnumeratorDefinitionProxy(dotnet_connector.jl* native, odaba.EnumeratorDefinition value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// Passes the caller-supplied storage, reinterpreted as std._Exception_ptr*, to
    /// CopyExceptionPtr together with eptr. The native_exception_ptr storage must therefore have
    /// the layout of a std._Exception_ptr for the cast to be valid.
    /// </summary>
    internal static unsafe dotnet_connector.native_exception_ptr* CreateNativeExceptionPtr(dotnet_connector.native_exception_ptr* native, std._Exception_ptr* eptr)
    {
        CopyExceptionPtr((std._Exception_ptr*)native, eptr);
        return native;
    }

    /// <summary>
    /// Resolves the GlobalVariable through the Property handle chain. A null handle skips the
    /// disconnect.
    /// </summary>
    internal static unsafe void DisconnectGlobalVariable(dotnet_connector.jv* native, dotnet_connector.jw* managed_handle)
    {
        if (managed_handle != null)
        {
            GetGlobalVariable(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitPropertyProxy and returns the same storage pointer.
    /// </summary>
    internal static unsafe dotnet_connector.jt* CreatePropertyProxy(dotnet_connector.jt* native, odaba.Property value)
    {
        InitPropertyProxy(native, value);
        return native;
    }

    /// <summary>
    /// Delegates to InitValueWrapper, which in turn uses the object-level wrapper set-up.
    /// </summary>
    internal static unsafe dotnet_connector.js* CreateValueWrapper(dotnet_connector.js* native, odaba.Value value)
    {
        InitValueWrapper(native, value);
        return native;
    }

    /// <summary>
    /// A GlobalVariable wrapper is initialised as a Property wrapper. The storage is reinterpreted
    /// as fz*, so it must have the layout InitPropertyWrapper expects.
    /// </summary>
    internal static unsafe dotnet_connector.jr* CreateGlobalVariableWrapper(dotnet_connector.jr* native, odaba.GlobalVariable value)
    {
        InitPropertyWrapper((dotnet_connector.fz*)native, value);
        return native;
    }

    /// <summary>
    /// The chain is GetGlobalVariableHandle, then GetPropertyHandle, then GetObjectHandle. All
    /// three return the same address and differ only in pointer type, jw*, gl* and bx*.
    /// </summary>
    internal static unsafe dotnet_connector.jw* GetGlobalVariableHandle(odaba.GlobalVariable that)
    {
        return (dotnet_connector.jw*)GetPropertyHandle(that);
    }

    /// <summary>
    /// The handle is widened to gl* and resolved as a Property, which itself casts from the object
    /// level, and then narrowed to GlobalVariable. An object that is a Property but not a
    /// GlobalVariable fails only at this last cast.
    /// </summary>
    internal static unsafe odaba.GlobalVariable GetGlobalVariable(dotnet_connector.jw* native)
    {
        return (odaba.GlobalVariable)GetProperty((dotnet_connector.gl*)native);
    }

    /// <summary>
    /// GlobalVariable proxies reuse the Property proxy path. The storage is reinterpreted as jt*
    /// and returned as ju*.
    /// </summary>
    internal static unsafe dotnet_connector.ju* CreateGlobalVariableProxy(dotnet_connector.ju* native, odaba.GlobalVariable value)
    {
        InitPropertyProxy((dotnet_connector.jt*)native, value);
        return native;
    }

    /// <summary>
    /// Property handles are plain object handles reinterpreted as gl*. Every Property-derived type
    /// in this class builds on this relabelling.
    /// </summary>
    internal static unsafe dotnet_connector.gl* GetPropertyHandle(odaba.Property that)
    {
        return (dotnet_connector.gl*)GetObjectHandle(that);
    }

    /// <summary>
    /// Widens the handle to bx*, fetches the object and casts it to Property. The cast throws if
    /// the object is not a Property.
    /// </summary>
    internal static unsafe odaba.Property GetProperty(dotnet_connector.gl* native)
    {
        return (odaba.Property)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// Values are wrapped by the generic object-wrapper routine with the storage reinterpreted as
    /// af*.
    /// </summary>
    internal static unsafe dotnet_connector.js* InitValueWrapper(dotnet_connector.js* native, odaba.Value value)
    {
        InitObjectWrapper((dotnet_connector.af*)native, value);
        return native;
    }

    /// <summary>
    /// The Property proxy is set up as an object proxy. GlobalVariable proxies reach this same call
    /// through CreateGlobalVariableProxy.
    /// </summary>
    internal static unsafe dotnet_connector.jt* InitPropertyProxy(dotnet_connector.jt* native, odaba.Property value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the IndexDefinition through its handle before disconnecting. A null handle means
    /// there is nothing to do.
    /// </summary>
    internal static unsafe void DisconnectIndexDefinition(dotnet_connector.kd* native, dotnet_connector.ke* managed_handle)
    {
        if (managed_handle != null)
        {
            GetIndexDefinition(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitIndexDefinitionProxy and returns the same pointer, mirroring the other
    /// Create-Proxy entry points.
    /// </summary>
    internal static unsafe dotnet_connector.kb* CreateIndexDefinitionProxy(dotnet_connector.kb* native, odaba.IndexDefinition value)
    {
        InitIndexDefinitionProxy(native, value);
        return native;
    }

    /// <summary>
    /// The IndexDefinition wrapper goes through InitObjectWrapper with the storage reinterpreted as
    /// af*.
    /// </summary>
    internal static unsafe dotnet_connector.ka* CreateIndexDefinitionWrapper(dotnet_connector.ka* native, odaba.IndexDefinition value)
    {
        InitObjectWrapper((dotnet_connector.af*)native, value);
        return native;
    }

    /// <summary>
    /// Relabels the object-level handle as ke*; no type check is made.
    /// </summary>
    internal static unsafe dotnet_connector.ke* GetIndexDefinitionHandle(odaba.IndexDefinition that)
    {
        return (dotnet_connector.ke*)GetObjectHandle(that);
    }

    /// <summary>
    /// The explicit cast to IndexDefinition is the only type check and throws on a mismatch.
    /// </summary>
    internal static unsafe odaba.IndexDefinition GetIndexDefinition(dotnet_connector.ke* native)
    {
        return (odaba.IndexDefinition)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// Uses the object-proxy initialiser, with the storage seen as bu*.
    /// </summary>
    internal static unsafe dotnet_connector.kb* InitIndexDefinitionProxy(dotnet_connector.kb* native, odaba.IndexDefinition value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the Instance through the TypedString and String handle chain, and disconnects it
    /// only when the handle is not null.
    /// </summary>
    internal static unsafe void DisconnectInstance(dotnet_connector.kk* native, dotnet_connector.kl* managed_handle)
    {
        if (managed_handle != null)
        {
            GetInstance(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitTypeDefinitionProxy and returns the storage it received.
    /// </summary>
    internal static unsafe dotnet_connector.kc* CreateTypeDefinitionProxy(dotnet_connector.kc* native, odaba.TypeDefinition value)
    {
        InitTypeDefinitionProxy(native, value);
        return native;
    }

    /// <summary>
    /// Delegates to InitInstanceProxy, which sets the proxy up as a TypedString proxy.
    /// </summary>
    internal static unsafe dotnet_connector.kj* CreateInstanceProxy(dotnet_connector.kj* native, odaba.Instance value)
    {
        InitInstanceProxy(native, value);
        return native;
    }

    /// <summary>
    /// Unlike most wrappers in this class, the Instance wrapper is initialised through
    /// InitInstanceWrapperBase with the storage reinterpreted as hp*, not through
    /// InitObjectWrapper.
    /// </summary>
    internal static unsafe dotnet_connector.kh* InitInstanceWrapper(dotnet_connector.kh* native, odaba.Instance value)
    {
        InitInstanceWrapperBase((dotnet_connector.hp*)native, value);
        return native;
    }

    /// <summary>
    /// The chain runs GetInstanceHandle, GetTypedStringHandle, GetStringHandle and then
    /// GetObjectHandle. Four relabellings of one address give kl*, kp*, kq* and bx*.
    /// </summary>
    internal static unsafe dotnet_connector.kl* GetInstanceHandle(odaba.Instance that)
    {
        return (dotnet_connector.kl*)GetTypedStringHandle(that);
    }

    /// <summary>
    /// The resolution narrows three times. It goes from object to String in GetString, from String
    /// to TypedString in GetTypedString, and from TypedString to Instance here. A mismatch throws
    /// at the first cast that does not fit.
    /// </summary>
    internal static unsafe odaba.Instance GetInstance(dotnet_connector.kl* native)
    {
        return (odaba.Instance)GetTypedString((dotnet_connector.kp*)native);
    }

    /// <summary>
    /// A TypedString handle is its String handle reinterpreted as kp*. Instance and Key handles are
    /// built on top of this.
    /// </summary>
    internal static unsafe dotnet_connector.kp* GetTypedStringHandle(odaba.TypedString that)
    {
        return (dotnet_connector.kp*)GetStringHandle(that);
    }

    /// <summary>
    /// Widens the handle to kq*, resolves a String and casts it to TypedString, which throws if the
    /// String is of another kind.
    /// </summary>
    internal static unsafe odaba.TypedString GetTypedString(dotnet_connector.kp* native)
    {
        return (odaba.TypedString)GetString((dotnet_connector.kq*)native);
    }

    /// <summary>
    /// Instance proxies reuse the TypedString proxy set-up, which in turn uses the String proxy
    /// set-up.
    /// </summary>
    internal static unsafe dotnet_connector.kj* InitInstanceProxy(dotnet_connector.kj* native, odaba.Instance value)
    {
        InitTypedStringProxy((dotnet_connector.ki*)native, value);
        return native;
    }

    /// <summary>
    /// TypeDefinition proxies are set up as plain object proxies, with the storage seen as bu*.
    /// </summary>
    internal static unsafe dotnet_connector.kc* InitTypeDefinitionProxy(dotnet_connector.kc* native, odaba.TypeDefinition value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// String handles are object handles reinterpreted as kq*. TypedString, OSIString and
    /// StringList all derive their handles from this one.
    /// </summary>
    internal static unsafe dotnet_connector.kq* GetStringHandle(odaba.String that)
    {
        return (dotnet_connector.kq*)GetObjectHandle(that);
    }

    /// <summary>
    /// Widens the handle to bx*, fetches the object and casts it to String. The cast throws on a
    /// mismatch.
    /// </summary>
    internal static unsafe odaba.String GetString(dotnet_connector.kq* native)
    {
        return (odaba.String)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// The TypedString proxy is initialised as a String proxy, with the storage reinterpreted as
    /// ia*.
    /// </summary>
    internal static unsafe dotnet_connector.ki* InitTypedStringProxy(dotnet_connector.ki* native, odaba.TypedString value)
    {
        InitStringProxy((dotnet_connector.ia*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the Key through the TypedString chain. A null handle leaves the call as a no-op.
    /// </summary>
    internal static unsafe void DisconnectKey(dotnet_connector.ks* native, dotnet_connector.kt* managed_handle)
    {
        if (managed_handle != null)
        {
            GetKey(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitKeyProxy and returns the pointer it was given.
    /// </summary>
    internal static unsafe dotnet_connector.kr* CreateKeyProxy(dotnet_connector.kr* native, odaba.Key value)
    {
        InitKeyProxy(native, value);
        return native;
    }

    /// <summary>
    /// A Key shares the TypedString handle path, so its handle address matches the TypedString and
    /// String handles of the same object.
    /// </summary>
    internal static unsafe dotnet_connector.kt* GetKeyHandle(odaba.Key that)
    {
        return (dotnet_connector.kt*)GetTypedStringHandle(that);
    }

    /// <summary>
    /// Resolved like an Instance: String, then TypedString, then the final cast to Key, which
    /// throws if the object is a TypedString of another kind.
    /// </summary>
    internal static unsafe odaba.Key GetKey(dotnet_connector.kt* native)
    {
        return (odaba.Key)GetTypedString((dotnet_connector.kp*)native);
    }

    /// <summary>
    /// Key proxies are set up as TypedString proxies, with the storage reinterpreted as ki*.
    /// </summary>
    internal static unsafe dotnet_connector.kr* InitKeyProxy(dotnet_connector.kr* native, odaba.Key value)
    {
        InitTypedStringProxy((dotnet_connector.ki*)native, value);
        return native;
    }

    /// <summary>
    /// The managed object is found through GetHandleOwner rather than a type-specific getter. It is
    /// disconnected only when the handle is not null.
    /// </summary>
    internal static unsafe void DisconnectHandle(dotnet_connector.kw* native, dotnet_connector.ec* managed_handle)
    {
        if (managed_handle != null)
        {
            GetHandleOwner(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// The enum is converted to uint without a range check, so named and unnamed values alike pass
    /// through with their numeric value.
    /// </summary>
    internal static uint CopyTypesToUInt(odaba.CopyTypes value)
    {
        return (uint)value;
    }

    /// <summary>
    /// Resolves the ObjectSpaceContext through the Context handle path and disconnects it unless
    /// the handle is null.
    /// </summary>
    internal static unsafe void DisconnectObjectSpaceContext(dotnet_connector.lb* native, dotnet_connector.ja* managed_handle)
    {
        if (managed_handle != null)
        {
            GetObjectSpaceContext(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// The ObjectSpaceContext wrapper is initialised as a context wrapper, with the storage
    /// reinterpreted as gx*.
    /// </summary>
    internal static unsafe dotnet_connector.it* CreateObjectSpaceContextWrapper(dotnet_connector.it* native, odaba.ObjectSpaceContext value)
    {
        InitContextWrapper((dotnet_connector.gx*)native, value);
        return native;
    }

    /// <summary>
    /// The Context handle is relabelled as ja*. ObjectSpaceContext and PropertyContext handles thus
    /// share the layout the Do hooks read as hm*.
    /// </summary>
    internal static unsafe dotnet_connector.ja* GetObjectSpaceContextHandle(odaba.ObjectSpaceContext that)
    {
        return (dotnet_connector.ja*)GetContextHandle(that);
    }

    /// <summary>
    /// Resolves through the same GetContext the Do and Notify hooks use, then narrows with a cast
    /// that throws if the context is of another kind.
    /// </summary>
    internal static unsafe odaba.ObjectSpaceContext GetObjectSpaceContext(dotnet_connector.ja* native)
    {
        return (odaba.ObjectSpaceContext)GetContext((dotnet_connector.hm*)native);
    }

    /// <summary>
    /// Context proxies for object spaces go through InitContextProxy, with the storage
    /// reinterpreted as hj*.
    /// </summary>
    internal static unsafe dotnet_connector.la* CreateObjectSpaceContextProxy(dotnet_connector.la* native, odaba.ObjectSpaceContext value)
    {
        InitContextProxy((dotnet_connector.hj*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the Option through its handle before disconnecting it. A null handle means nothing
    /// happens.
    /// </summary>
    internal static unsafe void DisconnectOption(dotnet_connector.le* native, dotnet_connector.lf* managed_handle)
    {
        if (managed_handle != null)
        {
            GetOption(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Option wrappers use the generic object-wrapper initialiser with the storage reinterpreted as
    /// af*.
    /// </summary>
    internal static unsafe dotnet_connector.lc* CreateOptionWrapper(dotnet_connector.lc* native, odaba.Option value)
    {
        InitObjectWrapper((dotnet_connector.af*)native, value);
        return native;
    }

    /// <summary>
    /// The object-level handle is relabelled as lf*.
    /// </summary>
    internal static unsafe dotnet_connector.lf* GetOptionHandle(odaba.Option that)
    {
        return (dotnet_connector.lf*)GetObjectHandle(that);
    }

    /// <summary>
    /// The cast to Option is the only type check and throws on a mismatch.
    /// </summary>
    internal static unsafe odaba.Option GetOption(dotnet_connector.lf* native)
    {
        return (odaba.Option)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// Option proxies are initialised as object proxies, with the storage seen as bu*.
    /// </summary>
    internal static unsafe dotnet_connector.ld* InitOptionProxy(dotnet_connector.ld* native, odaba.Option value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the OSIString through the String handle path. A null handle skips the disconnect.
    /// </summary>
    internal static unsafe void DisconnectOSIString(dotnet_connector.lj* native, dotnet_connector.lk* managed_handle)
    {
        if (managed_handle != null)
        {
            GetOSIString(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitOSIStringProxy and returns the same storage.
    /// </summary>
    internal static unsafe dotnet_connector.li* CreateOSIStringProxy(dotnet_connector.li* native, odaba.OSIString value)
    {
        InitOSIStringProxy(native, value);
        return native;
    }

    /// <summary>
    /// Fills native string storage from the OSIString through InitStringValue. The storage is
    /// reinterpreted as g*, the same type used for native strings in SetContextVariables and
    /// GetUserTypeName.
    /// </summary>
    internal static unsafe dotnet_connector.lh* CreateOSIStringValue(dotnet_connector.lh* native, odaba.OSIString value)
    {
        InitStringValue((dotnet_connector.g*)native, value);
        return native;
    }

    /// <summary>
    /// An OSIString handle is its String handle reinterpreted as lk*.
    /// </summary>
    internal static unsafe dotnet_connector.lk* GetOSIStringHandle(odaba.OSIString that)
    {
        return (dotnet_connector.lk*)GetStringHandle(that);
    }

    /// <summary>
    /// Resolves a String and narrows it to OSIString, which throws if the String is of another
    /// kind.
    /// </summary>
    internal static unsafe odaba.OSIString GetOSIString(dotnet_connector.lk* native)
    {
        return (odaba.OSIString)GetString((dotnet_connector.kq*)native);
    }

    /// <summary>
    /// OSIString proxies reuse the String proxy set-up, with the storage seen as ia*.
    /// </summary>
    internal static unsafe dotnet_connector.li* InitOSIStringProxy(dotnet_connector.li* native, odaba.OSIString value)
    {
        InitStringProxy((dotnet_connector.ia*)native, value);
        return native;
    }

    /// <summary>
    /// The Property is resolved from its gl* handle, the same handle type GetPropertyHandle
    /// returns.
    /// </summary>
    internal static unsafe void DisconnectProperty(dotnet_connector.ln* native, dotnet_connector.gl* managed_handle)
    {
        if (managed_handle != null)
        {
            GetProperty(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitInstanceWrapper, so the wrapper ends up initialised through
    /// InitInstanceWrapperBase.
    /// </summary>
    internal static unsafe dotnet_connector.kh* CreateInstanceWrapper(dotnet_connector.kh* native, odaba.Instance value)
    {
        InitInstanceWrapper(native, value);
        return native;
    }

    /// <summary>
    /// Converts the enum to uint without checking that the value is a named member.
    /// </summary>
    internal static uint ReplaceOptionsToUInt(odaba.ReplaceOptions value)
    {
        return (uint)value;
    }

    /// <summary>
    /// Resolves the PropertyContext through the Context path. A null handle means nothing happens.
    /// </summary>
    internal static unsafe void DisconnectPropertyContext(dotnet_connector.lt* native, dotnet_connector.jb* managed_handle)
    {
        if (managed_handle != null)
        {
            GetPropertyContext(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitPropertyContextProxy and returns the pointer it was given.
    /// </summary>
    internal static unsafe dotnet_connector.ls* CreatePropertyContextProxy(dotnet_connector.ls* native, odaba.PropertyContext value)
    {
        InitPropertyContextProxy(native, value);
        return native;
    }

    /// <summary>
    /// PropertyContext wrappers are initialised as context wrappers, with the storage reinterpreted
    /// as gx*.
    /// </summary>
    internal static unsafe dotnet_connector.iu* CreatePropertyContextWrapper(dotnet_connector.iu* native, odaba.PropertyContext value)
    {
        InitContextWrapper((dotnet_connector.gx*)native, value);
        return native;
    }

    /// <summary>
    /// The Context handle is relabelled as jb*; the address is the same one GetContext accepts as
    /// hm*.
    /// </summary>
    internal static unsafe dotnet_connector.jb* GetPropertyContextHandle(odaba.PropertyContext that)
    {
        return (dotnet_connector.jb*)GetContextHandle(that);
    }

    /// <summary>
    /// Resolves the context and narrows it to PropertyContext. The cast throws if the context is of
    /// another kind.
    /// </summary>
    internal static unsafe odaba.PropertyContext GetPropertyContext(dotnet_connector.jb* native)
    {
        return (odaba.PropertyContext)GetContext((dotnet_connector.hm*)native);
    }

    /// <summary>
    /// PropertyContext proxies use the context proxy initialiser, with the storage seen as hj*.
    /// </summary>
    internal static unsafe dotnet_connector.ls* InitPropertyContextProxy(dotnet_connector.ls* native, odaba.PropertyContext value)
    {
        InitContextProxy((dotnet_connector.hj*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the PropertyDefinition through its handle. A null handle skips the disconnect.
    /// </summary>
    internal static unsafe void DisconnectPropertyDefinition(dotnet_connector.lv* native, dotnet_connector.lw* managed_handle)
    {
        if (managed_handle != null)
        {
            GetPropertyDefinition(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitPropertyDefinitionProxy and returns the same pointer.
    /// </summary>
    internal static unsafe dotnet_connector.gz* CreatePropertyDefinitionProxy(dotnet_connector.gz* native, odaba.PropertyDefinition value)
    {
        InitPropertyDefinitionProxy(native, value);
        return native;
    }

    /// <summary>
    /// The PropertyDefinition wrapper is set up by InitObjectWrapper with the storage reinterpreted
    /// as af*.
    /// </summary>
    internal static unsafe dotnet_connector.je* CreatePropertyDefinitionWrapper(dotnet_connector.je* native, odaba.PropertyDefinition value)
    {
        InitObjectWrapper((dotnet_connector.af*)native, value);
        return native;
    }

    /// <summary>
    /// The object-level handle is relabelled as lw*.
    /// </summary>
    internal static unsafe dotnet_connector.lw* GetPropertyDefinitionHandle(odaba.PropertyDefinition that)
    {
        return (dotnet_connector.lw*)GetObjectHandle(that);
    }

    /// <summary>
    /// The cast to PropertyDefinition throws if the object found is of another type.
    /// </summary>
    internal static unsafe odaba.PropertyDefinition GetPropertyDefinition(dotnet_connector.lw* native)
    {
        return (odaba.PropertyDefinition)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// PropertyDefinition proxies are set up as object proxies, with the storage seen as bu*.
    /// </summary>
    internal static unsafe dotnet_connector.gz* InitPropertyDefinitionProxy(dotnet_connector.gz* native, odaba.PropertyDefinition value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the Server through its handle. A null handle leaves the call as a no-op.
    /// </summary>
    internal static unsafe void DisconnectServer(dotnet_connector.mb* native, dotnet_connector.mc* managed_handle)
    {
        if (managed_handle != null)
        {
            GetServer(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Server wrappers use the generic object-wrapper set-up with the storage reinterpreted as af*.
    /// </summary>
    internal static unsafe dotnet_connector.lz* CreateServerWrapper(dotnet_connector.lz* native, odaba.Server value)
    {
        InitObjectWrapper((dotnet_connector.af*)native, value);
        return native;
    }

    /// <summary>
    /// The object-level handle is relabelled as mc*.
    /// </summary>
    internal static unsafe dotnet_connector.mc* GetServerHandle(odaba.Server that)
    {
        return (dotnet_connector.mc*)GetObjectHandle(that);
    }

    /// <summary>
    /// The cast to Server throws if the object under the handle is of another type.
    /// </summary>
    internal static unsafe odaba.Server GetServer(dotnet_connector.mc* native)
    {
        return (odaba.Server)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// Server proxies are initialised as object proxies, with the storage seen as bu*.
    /// </summary>
    internal static unsafe dotnet_connector.ma* InitServerProxy(dotnet_connector.ma* native, odaba.Server value)
    {
        InitObjectProxy((dotnet_connector.bu*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the String from its kq* handle, the same type GetStringHandle returns, and
    /// disconnects it unless the handle is null.
    /// </summary>
    internal static unsafe void DisconnectString(dotnet_connector.md* native, dotnet_connector.kq* managed_handle)
    {
        if (managed_handle != null)
        {
            GetString(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Returns its argument unchanged, so converting a double to the native side is a no-op.
    /// </summary>
    internal static double ToNativeDouble(double value)
    {
        return value;
    }

    /// <summary>
    /// Also an identity step: a double coming from the native side is passed through as it is.
    /// </summary>
    internal static double ToManagedDouble(double value)
    {
        return value;
    }

    /// <summary>
    /// Returns its argument unchanged; an sbyte needs no conversion.
    /// </summary>
    internal static sbyte ToNativeSByte(sbyte value)
    {
        return value;
    }

    /// <summary>
    /// Converts a uint to the enum with no check, so a number that matches no named member still
    /// yields an enum value holding that number.
    /// </summary>
    internal static odaba.StringCodingTypes ToStringCodingTypes(uint value)
    {
        return (odaba.StringCodingTypes)value;
    }

    /// <summary>
    /// The reverse of ToStringCodingTypes. A value converted there and back here comes out as the
    /// same uint.
    /// </summary>
    internal static uint StringCodingTypesToUInt(odaba.StringCodingTypes value)
    {
        return (uint)value;
    }

    /// <summary>
    /// Returns the same pointer. The characters it points to are neither copied nor read, and
    /// ownership stays with the caller.
    /// </summary>
    internal static unsafe ushort* PassCharPointer(ushort* value)
    {
        return value;
    }

    /// <summary>
    /// Returns the same untyped pointer, with no copy and no change of ownership.
    /// </summary>
    internal static unsafe void* PassPointer(void* value)
    {
        return value;
    }

    /// <summary>
    /// Delegates to InitStringProxy and returns the storage it received.
    /// </summary>
    internal static unsafe dotnet_connector.ia* CreateStringProxy(dotnet_connector.ia* native, odaba.String value)
    {
        InitStringProxy(native, value);
        return native;
    }

    /// <summary>
    /// Resolves the StringList through the String handle path and disconnects it unless the handle
    /// is null.
    /// </summary>
    internal static unsafe void DisconnectStringList(dotnet_connector.mm* native, dotnet_connector.mn* managed_handle)
    {
        if (managed_handle != null)
        {
            GetStringList(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Delegates to InitStringListProxy and returns the same pointer.
    /// </summary>
    internal static unsafe dotnet_connector.ml* CreateStringListProxy(dotnet_connector.ml* native, odaba.StringList value)
    {
        InitStringListProxy(native, value);
        return native;
    }

    /// <summary>
    /// A StringList handle is its String handle reinterpreted as mn*.
    /// </summary>
    internal static unsafe dotnet_connector.mn* GetStringListHandle(odaba.StringList that)
    {
        return (dotnet_connector.mn*)GetStringHandle(that);
    }

    /// <summary>
    /// Resolves a String and narrows it to StringList, which throws if the String is of another
    /// kind.
    /// </summary>
    internal static unsafe odaba.StringList GetStringList(dotnet_connector.mn* native)
    {
        return (odaba.StringList)GetString((dotnet_connector.kq*)native);
    }

    /// <summary>
    /// StringList proxies reuse the String proxy set-up, with the storage seen as ia*.
    /// </summary>
    internal static unsafe dotnet_connector.ml* InitStringListProxy(dotnet_connector.ml* native, odaba.StringList value)
    {
        InitStringProxy((dotnet_connector.ia*)native, value);
        return native;
    }

    /// <summary>
    /// Resolves the Time through its gm* handle. A null handle skips the disconnect.
    /// </summary>
    internal static unsafe void DisconnectTime(dotnet_connector.mp* native, dotnet_connector.gm* managed_handle)
    {
        if (managed_handle != null)
        {
            GetTime(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// The object-level handle is relabelled as gm*.
    /// </summary>
    internal static unsafe dotnet_connector.gm* GetTimeHandle(odaba.Time that)
    {
        return (dotnet_connector.gm*)GetObjectHandle(that);
    }

    /// <summary>
    /// The cast to Time throws if the object under the handle is of another type.
    /// </summary>
    internal static unsafe odaba.Time GetTime(dotnet_connector.gm* native)
    {
        return (odaba.Time)GetObject((dotnet_connector.bx*)native);
    }

    /// <summary>
    /// Resolves the TypeContext through its jc* handle, the type GetUserTypeID and GetUserTypeName
    /// also take. A null handle means nothing happens.
    /// </summary>
    internal static unsafe void DisconnectTypeContext(dotnet_connector.mr* native, dotnet_connector.jc* managed_handle)
    {
        if (managed_handle != null)
        {
            GetTypeContext(managed_handle).Disconnect();
        }
    }

    /// <summary>
    /// Reads userTypeID from the resolved TypeContext and converts it with ToNativeInt. A failure
    /// in resolving, reading or converting is reported and then rethrown.
    /// </summary>
    internal static unsafe int GetUserTypeID(dotnet_connector.jc* dnc_that)
    {
        int result;
        try
        {
            result = ToNativeInt(GetTypeContext(dnc_that).userTypeID);
        }
        catch (System.Exception exception)
        {
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Writes the context's userTypeName into the caller's native string storage through
    /// InitNativeString. It then returns that same pointer, so the caller keeps ownership of the
    /// memory.
    /// </summary>
    internal static unsafe dotnet_connector.g* GetUserTypeName(dotnet_connector.g* native, dotnet_connector.jc* dnc_that)
    {
        dotnet_connector.g* result;
        try
        {
            InitNativeString(native, GetTypeContext(dnc_that).userTypeName);
            result = native;
        }
        catch (System.Exception exception)
        {
            // As in the hooks, the exception is reported before it is rethrown. The pointer is
            // returned only after InitNativeString has finished.
            ReportException(exception);
            throw exception;
        }
        return result;
    }

    /// <summary>
    /// Delegates to InitTypeContextProxy and returns the storage pointer unchanged.
    /// </summary>
    internal static unsafe dotnet_connector.iv* CreateTypeContextProxy(dotnet_connector.iv* native, odaba.TypeContext value)
    {
        InitTypeContextProxy(native, value);
        return native;
    }
}
