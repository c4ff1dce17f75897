/*
 * Declares a COM-imported class whose three extern methods are carried out by the COM object
 * behind it. The runtime routes each call through its dispatch ID, marshaling an int count, a
 * VARIANT-wrapped object, or a Feature interface pointer.
 */
namespace LanroLio {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Creating this class in .NET makes the runtime create the COM object under this GUID; None
    /// means no class interface is generated.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("3FCCD60F-5C8F-4054-92EB-6749CFDB863F")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport()]
    public class FeatureFolderClass : IFeatureFolder, FeatureFolder {
        
        // Methods
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int GetFeatureCount();
        
        // Methods
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern object GetFeatures();
        
        // Methods
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern Feature IGetFeatures([In()] int NumOfFeatures);
    }
}
