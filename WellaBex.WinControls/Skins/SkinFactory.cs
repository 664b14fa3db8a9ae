#pragma warning disable 1591

using System;
using System.Collections.Generic;
using System.Globalization;
using System.Windows.Forms;

namespace WellaBex.WinControls.Skins
{
    /// <summary>
    /// Factory provides a way to construct control skins and dialog hosts.
    /// </summary>
    public class SkinFactory
	{
		#region Instance
		/// <summary>
		/// Created eagerly by the static initializer, so the one instance exists before the first
		/// call to Instance.
		/// </summary>
		private static SkinFactory f = new SkinFactory();
		
		/// <summary>
		/// Returns singleton instance of SkinFactory
		/// </summary>
		public static SkinFactory Instance
		{
			get { return f; }
		}
		#endregion

		#region Control skin support
		/// <summary>
		/// Register control skins
		/// </summary>
		/// <example>
		/// <code>
		/// SkinFactory.Instance.RegisterSkinType&lt; WellaBex.WinControls.Vista.SelectFile, ISelectFile&gt;();
		/// </code>
		/// </example>
		/// <typeparam name="T">Skin type to register</typeparam>
		/// <typeparam name="TInterface">Interface implemented by T Skin</typeparam>
		public void RegisterSkinType<T, TInterface>()
			where T : TInterface
			where TInterface : ISkin
		{
			// The generic constraints already tie T to TInterface and TInterface to ISkin, but the
			// runtime checks still run.
			RegisterSkinType(typeof(T), typeof(TInterface));
		}

		/// <summary>
		/// Register control skins
		/// </summary>
		/// <param name="controlType">Control skin type (must be derived from Control)</param>
		/// <param name="interfaceType">Control skin interface</param>
		public void RegisterSkinType(Type controlType, Type interfaceType)
		{
			RegisterSkinType(controlType, interfaceType, typeof(ISkin));
		}

		/// <summary>
		/// Register control skins
		/// </summary>
		/// <param name="controlType">Control skin type (must be derived from Control)</param>
		/// <param name="interfaceType">Control skin interface (must be derived from ISkin)</param>
		/// <param name="requiredInterface">Required interface</param>
		public void RegisterSkinType(Type controlType, Type interfaceType, Type requiredInterface)
		{
			// By default the skin type must derive from Control.
			RegisterSkinType(controlType, interfaceType, requiredInterface, new Type[] { typeof(Control) });
		}

		/// <summary>
		/// Register control skins
		/// </summary>
		/// <param name="controlType">Control skin type (must be derived from skinBase)</param>
		/// <param name="interfaceType">Control skin interface (must be derived from requiredInterface)</param>
		/// <param name="requiredInterface">Required interface (pass null if custom check is required)</param>
		/// <param name="skinBase">Base class for skin (pass null if custom check is required)</param>
		public void RegisterSkinType(Type controlType, Type interfaceType, Type requiredInterface, Type [] skinBase)
		{
			if (controlType == null)
				throw new ArgumentNullException("controlType");

			if (interfaceType == null)
				throw new ArgumentNullException("interfaceType");

			// Every listed base must be assignable from the control type, not just one of them.
			if (skinBase != null)
			{
				// A null entry in the array would throw here rather than being skipped.
				foreach (Type baseType in skinBase)
				{
					if (!baseType.IsAssignableFrom(controlType))
					{
						throw new ArgumentException(
							String.Format(CultureInfo.CurrentCulture, "Control type must be derived from {0}", baseType.FullName),
							"controlType");
					}
				}
			}

			if (interfaceType.IsInterface == false)
				throw new ArgumentException("Interface type must be an interface", "interfaceType");

			// A null required interface skips this check, leaving any extra checks to the caller.
			if (requiredInterface != null && !requiredInterface.IsAssignableFrom(interfaceType))
			{
				throw new ArgumentException(
					String.Format(CultureInfo.CurrentCulture, "Interface type must be derived from {0}", requiredInterface.FullName),
					"interfaceType");
			}

			// Activator.CreateInstance in CreateSkin needs a public parameterless constructor, so
			// types without one are rejected now instead of at creation.
			if (controlType.GetConstructor(Type.EmptyTypes) == null)
				throw new ArgumentException("Control type must have default constructor", "controlType");

			// This one throws InvalidOperationException instead of ArgumentException like the
			// other checks.
			if (!interfaceType.IsAssignableFrom(controlType))
				throw new InvalidOperationException("Control type must implement Interface type");

			// Registering the same interface again replaces the earlier skin type; the last
			// registration wins.
			dict[interfaceType] = controlType;
		}
		#endregion

		/// <summary>
		/// Create an instance of the skin by its interface type
		/// </summary>
		/// <typeparam name="T">Interface of a skin required</typeparam>
		/// <returns>Instance of the skin</returns>
		public T CreateSkin<T>()
		{
			// Throws KeyNotFoundException when nothing is registered for T, and every call returns
			// a new instance.
			return (T)Activator.CreateInstance(this.dict[typeof(T)]);
		}

		#region Dialog host
		/// <summary>
		/// Create instance of dialog host with given skin interface
		/// </summary>
		/// <example>
		/// <code>
		/// using(IDialogHost&lt;ILookupText&gt; dlg = SkinFactory.Instance.CreateDialogHost&lt;ILookupText&gt;())
		///		dlg.Skin.TabWithPictures = true;
		/// </code>
		/// </example>
		/// <typeparam name="T">Skin interface</typeparam>
		/// <returns>Instance of a dialog containing skin</returns>
		public IDialogHost<T> CreateDialogHost<T>() where T : ISkin
		{
			// The host skin must be registered against IDialogHost, otherwise this throws before
			// the content skin is created.
			IDialogHost host = CreateSkin<IDialogHost>();
			T skin = CreateSkin<T>();
			// Assigning here is what lets DialogHostWrapper later cast Skin back to T.
			host.Skin = skin;
			return new DialogHostWrapper<T>(host);
		}

        /// <summary>
        /// Creates instance of an custom message box
        /// </summary>
        /// <returns>Instance of AdvancedMessageBox</returns>
        public IAdvancedMessageBox CreateAdvancedMessageBoxHost()
        {
            // A fresh instance is returned on each call; something must be registered for
            // IAdvancedMessageBox.
            return CreateSkin<IAdvancedMessageBox>();
        }
        #endregion Dialog host

        /// <summary>
		/// Create instance of a visual services provider
		/// </summary>
		public IVisualServices VisualServices
		{
			get
			{
                // Lazily falls back to the no-op service, so the getter never returns null, even
                // after null is assigned.
                visualServices = visualServices ?? new DummyVisualServices();
                return visualServices;
			}
			set
			{
				visualServices = value;
			}
		}

		#region Data members
		/// <summary>
		/// Maps each skin interface to the concrete type created for it; not synchronized, so
		/// registration and creation should not race across threads.
		/// </summary>
		Dictionary<Type, Type> dict = new Dictionary<Type, Type>();
        private IVisualServices visualServices;

        #endregion
    }
}

#pragma warning restore 1591
