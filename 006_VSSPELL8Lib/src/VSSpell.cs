namespace VSSPELL8Lib {
    using System.Runtime.InteropServices;
    /// <summary>
    /// Coclass interface: IVSSpell with the event interface; creating it activates VSSpellClass.
    /// </summary>
    [ComImport()]
    [Guid("3BBD30C1-E467-4EC9-9DC4-8A8D22E85FE0")]
    [CoClass(typeof(VSSpellClass))]
    public interface VSSpell : IVSSpell, _IVSSpellEvents_Event {
    }
    /// <summary>
    /// Source-event interface of VSSpellClass. It declares no members: the class holds none.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IVSSpellEvents_Event {
    }
}
