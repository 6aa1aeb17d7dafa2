Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.2.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class Settings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As Settings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New Settings()),Settings)
        
        Public Shared ReadOnly Property [Default]() As Settings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute( _
            "using System;" & vbCrLf & _
            "using System.Collections.Generic;" & vbCrLf & _
            "using System.ComponentModel;" & vbCrLf & _
            "using System.Linq;" & vbCrLf & _
            "using Windows.Foundation;" & vbCrLf & _
            "using Windows.Foundation.Collections;" & vbCrLf & _
            "using Windows.UI.ViewManagement;" & vbCrLf & _
            "using Windows.UI.Xaml;" & vbCrLf & _
            "using Windows.UI.Xaml.Controls;" & vbCrLf & _
            vbCrLf & _
            "namespace ##NAMESPACE##.Common" & vbCrLf & _
            "{" & vbCrLf & _
            "    /// <summary>" & vbCrLf & _
            "    /// Typical implementation of Page that provides several important conveniences:" & vbCrLf & _
            "    /// application view state to visual state mapping, GoBack and GoHome event handlers, and" & vbCrLf & _
            "    /// a default view model." & vbCrLf & _
            "    /// </summary>" & vbCrLf & _
            "    [Windows.Foundation.Metadata.WebHostHidden]" & vbCrLf & _
            "    public class LayoutAwarePage : Page" & vbCrLf & _
            "    {" & vbCrLf & _
            "        private List<Control> _layoutAwareControls;" & vbCrLf & _
            "        private IObservableMap<String, Object> _defaultViewModel = new ObservableDictionary<String, Object>();" & vbCrLf & _
            "        private bool _useFilledStateForNarrowWindow = false;" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Initializes a new instance of the <see cref=""LayoutAwarePage""/> class." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        public LayoutAwarePage()" & vbCrLf & _
            "        {" & vbCrLf & _
            "            if (Windows.ApplicationModel.DesignMode.DesignModeEnabled) return;" & vbCrLf & _
            vbCrLf & _
            "            // Map application view state to visual state for this page when it is part of the visual tree" & vbCrLf & _
            "            this.Loaded += this.StartLayoutUpdates;" & vbCrLf & _
            "            this.Unloaded += this.StopLayoutUpdates;" & vbCrLf & _
            vbCrLf & _
            "            // Establish the default view model as the initial DataContext" & vbCrLf & _
            "            this.DataContext = _defaultViewModel;" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Gets an implementation of <see cref=""IObservableMap<String, Object>""/> set as the" & vbCrLf & _
            "        /// page's default <see cref=""DataContext""/>.  This instance can be bound and surfaces" & vbCrLf & _
            "        /// property change notifications making it suitable for use as a trivial view model." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        protected IObservableMap<String, Object> DefaultViewModel" & vbCrLf & _
            "        {" & vbCrLf & _
            "            get" & vbCrLf & _
            "            {" & vbCrLf & _
            "                return _defaultViewModel;" & vbCrLf & _
            "            }" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Gets or sets a value indicating whether visual states can be a loose interpretation" & vbCrLf & _
            "        /// of the actual application view state.  This is often convenient when a page layout" & vbCrLf & _
            "        /// is space constrained." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        /// <remarks>" & vbCrLf & _
            "        /// The default value of false indicates that the visual state is identical to the view" & vbCrLf & _
            "        /// state, meaning that Filled is only used when another application is snapped.  When" & vbCrLf & _
            "        /// set to true FullScreenLandscape is used to indicate that at least 1366 virtual" & vbCrLf & _
            "        /// pixels of horizontal real estate are available - even if another application is" & vbCrLf & _
            "        /// snapped - and Filled indicates a lesser width, even if no other application is" & vbCrLf & _
            "        /// snapped.  On a smaller display such as a 1024x768 panel this will result in the" & vbCrLf & _
            "        /// visual state Filled whenever the device is in landscape orientation." & vbCrLf & _
            "        /// </remarks>" & vbCrLf & _
            "        public bool UseFilledStateForNarrowWindow" & vbCrLf & _
            "        {" & vbCrLf & _
            "            get" & vbCrLf & _
            "            {" & vbCrLf & _
            "                return _useFilledStateForNarrowWindow;" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            set" & vbCrLf & _
            "            {" & vbCrLf & _
            "                _useFilledStateForNarrowWindow = value;" & vbCrLf & _
            "                this.InvalidateVisualState();" & vbCrLf & _
            "            }" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Invoked as an event handler to navigate backward in the page's associated" & vbCrLf & _
            "        /// <see cref=""Frame""/> until it reaches the top of the navigation stack." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        /// <param name=""sender"">Instance that triggered the event.</param>" & vbCrLf & _
            "        /// <param name=""e"">Event data describing the conditions that led to the event.</param>" & vbCrLf & _
            "        protected virtual void GoHome(object sender, RoutedEventArgs e)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            // Use the navigation frame to return to the topmost page" & vbCrLf & _
            "            if (this.Frame != null)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                while (this.Frame.CanGoBack) this.Frame.GoBack();" & vbCrLf & _
            "            }" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Invoked as an event handler to navigate backward in the page's associated" & vbCrLf & _
            "        /// <see cref=""Frame""/> to go back one step on the navigation stack." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        /// <param name=""sender"">Instance that triggered the event.</param>" & vbCrLf & _
            "        /// <param name=""e"">Event data describing the conditions that led to the" & vbCrLf & _
            "        /// event.</param>" & vbCrLf & _
            "        protected virtual void GoBack(object sender, RoutedEventArgs e)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            // Use the navigation frame to return to the previous page" & vbCrLf & _
            "            if (this.Frame != null && this.Frame.CanGoBack) this.Frame.GoBack();" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Invoked as an event handler, typically on the <see cref=""Loaded""/> event of a" & vbCrLf & _
            "        /// <see cref=""Control""/> within the page, to indicate that the sender should start" & vbCrLf & _
            "        /// receiving visual state management changes that correspond to application view state" & vbCrLf & _
            "        /// changes." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        /// <param name=""sender"">Instance of <see cref=""Control""/> that supports visual state" & vbCrLf & _
            "        /// management corresponding to view states.</param>" & vbCrLf & _
            "        /// <param name=""e"">Event data that describes how the request was made.</param>" & vbCrLf & _
            "        /// <remarks>The current view state will immediately be used to set the corresponding" & vbCrLf & _
            "        /// visual state when layout updates are requested.  A corresponding" & vbCrLf & _
            "        /// <see cref=""Unloaded""/> event handler connected to <see cref=""StopLayoutUpdates""/>" & vbCrLf & _
            "        /// is strongly encouraged.  Instances of <see cref=""LayoutAwarePage""/> automatically" & vbCrLf & _
            "        /// invoke these handlers in their Loaded and Unloaded events.</remarks>" & vbCrLf & _
            "        /// <seealso cref=""DetermineVisualState""/>" & vbCrLf & _
            "        /// <seealso cref=""InvalidateVisualState""/>" & vbCrLf & _
            "        public void StartLayoutUpdates(object sender, RoutedEventArgs e)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            var control = sender as Control;" & vbCrLf & _
            "            if (control == null) return;" & vbCrLf & _
            "            if (this._layoutAwareControls == null)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                // Start listening to view state changes when there are controls interested in updates" & vbCrLf & _
            "                ApplicationView.GetForCurrentView().ViewStateChanged += this.ViewStateChanged;" & vbCrLf & _
            "                Window.Current.SizeChanged += this.WindowSizeChanged;" & vbCrLf & _
            "                this._layoutAwareControls = new List<Control>();" & vbCrLf & _
            "            }" & vbCrLf & _
            "            this._layoutAwareControls.Add(control);" & vbCrLf & _
            vbCrLf & _
            "            // Set the initial visual state of the control" & vbCrLf & _
            "            VisualStateManager.GoToState(control, DetermineVisualState(ApplicationView.Value), false);" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        private void ViewStateChanged(ApplicationView sender, ApplicationViewStateChangedEventArgs e)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            this.InvalidateVisualState(e.ViewState);" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        private void WindowSizeChanged(object sender, Windows.UI.Core.WindowSizeChangedEventArgs e)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            if (this._useFilledStateForNarrowWindow) this.InvalidateVisualState();" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Invoked as an event handler, typically on the <see cref=""Unloaded""/> event of a" & vbCrLf & _
            "        /// <see cref=""Control""/>, to indicate that the sender should start receiving visual" & vbCrLf & _
            "        /// state management changes that correspond to application view state changes." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        /// <param name=""sender"">Instance of <see cref=""Control""/> that supports visual state" & vbCrLf & _
            "        /// management corresponding to view states.</param>" & vbCrLf & _
            "        /// <param name=""e"">Event data that describes how the request was made.</param>" & vbCrLf & _
            "        /// <remarks>The current view state will immediately be used to set the corresponding" & vbCrLf & _
            "        /// visual state when layout updates are requested.</remarks>" & vbCrLf & _
            "        /// <seealso cref=""StartLayoutUpdates""/>" & vbCrLf & _
            "        public void StopLayoutUpdates(object sender, RoutedEventArgs e)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            var control = sender as Control;" & vbCrLf & _
            "            if (control == null || this._layoutAwareControls == null) return;" & vbCrLf & _
            "            this._layoutAwareControls.Remove(control);" & vbCrLf & _
            "            if (this._layoutAwareControls.Count == 0)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                // Stop listening to view state changes when no controls are interested in updates" & vbCrLf & _
            "                this._layoutAwareControls = null;" & vbCrLf & _
            "                ApplicationView.GetForCurrentView().ViewStateChanged -= this.ViewStateChanged;" & vbCrLf & _
            "                Window.Current.SizeChanged -= this.WindowSizeChanged;" & vbCrLf & _
            "            }" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Translates <see cref=""ApplicationViewState""/> values into strings for visual state" & vbCrLf & _
            "        /// management within the page.  The default implementation uses the names of enum values." & vbCrLf & _
            "        /// Subclasses may override this method to control the mapping scheme used." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        /// <param name=""viewState"">View state for which a visual state is desired.</param>" & vbCrLf & _
            "        /// <returns>Visual state name used to drive the" & vbCrLf & _
            "        /// <see cref=""VisualStateManager""/></returns>" & vbCrLf & _
            "        /// <seealso cref=""InvalidateVisualState""/>" & vbCrLf & _
            "        protected virtual string DetermineVisualState(ApplicationViewState viewState)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            if (this._useFilledStateForNarrowWindow &&" & vbCrLf & _
            "                (viewState == ApplicationViewState.Filled ||" & vbCrLf & _
            "                viewState == ApplicationViewState.FullScreenLandscape))" & vbCrLf & _
            "            {" & vbCrLf & _
            "                // Allow pages to request that the Filled state be used only for landscape layouts narrower" & vbCrLf & _
            "                // than 1366 virtual pixels" & vbCrLf & _
            "                var windowWidth = Window.Current.Bounds.Width;" & vbCrLf & _
            "                viewState = windowWidth >= 1366 ? ApplicationViewState.FullScreenLandscape : ApplicationViewState.Filled;" & vbCrLf & _
            "            }" & vbCrLf & _
            "            return viewState.ToString();" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Updates all controls that are listening for visual state changes with the correct" & vbCrLf & _
            "        /// visual state." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        /// <remarks>" & vbCrLf & _
            "        /// Typically used in conjunction with overriding <see cref=""DetermineVisualState""/> to" & vbCrLf & _
            "        /// signal that a different value may be returned even though the view state has not" & vbCrLf & _
            "        /// changed." & vbCrLf & _
            "        /// </remarks>" & vbCrLf & _
            "        /// <param name=""viewState"">The desired view state, or null if the current view state" & vbCrLf & _
            "        /// should be used.</param>" & vbCrLf & _
            "        public void InvalidateVisualState(ApplicationViewState? viewState = null)" & vbCrLf & _
            "        {" & vbCrLf & _
            "            if (this._layoutAwareControls != null)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                string visualState = DetermineVisualState(viewState == null ? ApplicationView.Value : viewState.Value);" & vbCrLf & _
            "                foreach (var layoutAwareControl in this._layoutAwareControls)" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    VisualStateManager.GoToState(layoutAwareControl, visualState, false);" & vbCrLf & _
            "                }" & vbCrLf & _
            "            }" & vbCrLf & _
            "        }" & vbCrLf & _
            vbCrLf & _
            "        /// <summary>" & vbCrLf & _
            "        /// Implementation of IObservableMap that supports reentrancy for use as a default view" & vbCrLf & _
            "        /// model." & vbCrLf & _
            "        /// </summary>" & vbCrLf & _
            "        private class ObservableDictionary<K, V> : IObservableMap<K, V>" & vbCrLf & _
            "        {" & vbCrLf & _
            "            private class ObservableDictionaryChangedEventArgs : IMapChangedEventArgs<K>" & vbCrLf & _
            "            {" & vbCrLf & _
            "                public ObservableDictionaryChangedEventArgs(CollectionChange change, K key)" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    this.CollectionChange = change;" & vbCrLf & _
            "                    this.Key = key;" & vbCrLf & _
            "                }" & vbCrLf & _
            vbCrLf & _
            "                public CollectionChange CollectionChange { get; private set; }" & vbCrLf & _
            "                public K Key { get; private set; }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            private Dictionary<K, V> _dictionary = new Dictionary<K, V>();" & vbCrLf & _
            "            public event MapChangedEventHandler<K, V> MapChanged;" & vbCrLf & _
            vbCrLf & _
            "            private void InvokeMapChanged(CollectionChange change, K key)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                var eventHandler = MapChanged;" & vbCrLf & _
            "                if (eventHandler != null)" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    eventHandler(this, new ObservableDictionaryChangedEventArgs(change, key));" & vbCrLf & _
            "                }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public void Add(K key, V value)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                this._dictionary.Add(key, value);" & vbCrLf & _
            "                this.InvokeMapChanged(CollectionChange.ItemInserted, key);" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public void Add(KeyValuePair<K, V> item)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                this.Add(item.Key, item.Value);" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public bool Remove(K key)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                if (this._dictionary.Remove(key))" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    this.InvokeMapChanged(CollectionChange.ItemRemoved, key);" & vbCrLf & _
            "                    return true;" & vbCrLf & _
            "                }" & vbCrLf & _
            "                return false;" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public bool Remove(KeyValuePair<K, V> item)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                V currentValue;" & vbCrLf & _
            "                if (this._dictionary.TryGetValue(item.Key, out currentValue) &&" & vbCrLf & _
            "                    Object.Equals(item.Value, currentValue) && this._dictionary.Remove(item.Key))" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    this.InvokeMapChanged(CollectionChange.ItemRemoved, item.Key);" & vbCrLf & _
            "                    return true;" & vbCrLf & _
            "                }" & vbCrLf & _
            "                return false;" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public V this[K key]" & vbCrLf & _
            "            {" & vbCrLf & _
            "                get" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    return this._dictionary[key];" & vbCrLf & _
            "                }" & vbCrLf & _
            "                set" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    this._dictionary[key] = value;" & vbCrLf & _
            "                    this.InvokeMapChanged(CollectionChange.ItemChanged, key);" & vbCrLf & _
            "                }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public void Clear()" & vbCrLf & _
            "            {" & vbCrLf & _
            "                var priorKeys = this._dictionary.Keys.ToArray();" & vbCrLf & _
            "                this._dictionary.Clear();" & vbCrLf & _
            "                foreach (var key in priorKeys)" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    this.InvokeMapChanged(CollectionChange.ItemRemoved, key);" & vbCrLf & _
            "                }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public ICollection<K> Keys" & vbCrLf & _
            "            {" & vbCrLf & _
            "                get { return this._dictionary.Keys; }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public bool ContainsKey(K key)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                return this._dictionary.ContainsKey(key);" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public bool TryGetValue(K key, out V value)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                return this._dictionary.TryGetValue(key, out value);" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public ICollection<V> Values" & vbCrLf & _
            "            {" & vbCrLf & _
            "                get { return this._dictionary.Values; }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public bool Contains(KeyValuePair<K, V> item)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                return this._dictionary.Contains(item);" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public int Count" & vbCrLf & _
            "            {" & vbCrLf & _
            "                get { return this._dictionary.Count; }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public bool IsReadOnly" & vbCrLf & _
            "            {" & vbCrLf & _
            "                get { return false; }" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public IEnumerator<KeyValuePair<K, V>> GetEnumerator()" & vbCrLf & _
            "            {" & vbCrLf & _
            "                return this._dictionary.GetEnumerator();" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()" & vbCrLf & _
            "            {" & vbCrLf & _
            "                return this._dictionary.GetEnumerator();" & vbCrLf & _
            "            }" & vbCrLf & _
            vbCrLf & _
            "            public void CopyTo(KeyValuePair<K, V>[] array, int arrayIndex)" & vbCrLf & _
            "            {" & vbCrLf & _
            "                int arraySize = array.Length;" & vbCrLf & _
            "                foreach (var pair in this._dictionary)" & vbCrLf & _
            "                {" & vbCrLf & _
            "                    if (arrayIndex >= arraySize) break;" & vbCrLf & _
            "                    array[arrayIndex++] = pair;" & vbCrLf & _
            "                }" & vbCrLf & _
            "            }" & vbCrLf & _
            "        }" & vbCrLf & _
            "    }" & vbCrLf & _
            "}" & vbCrLf)>  _
        Public Property LayoutAwarePage() As String
            Get
                Return CType(Me("LayoutAwarePage"),String)
            End Get
            Set
                Me("LayoutAwarePage") = value
            End Set
        End Property
    End Class
End Namespace
