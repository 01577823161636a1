using Microsoft.Practices.Composite.Modularity;
using Microsoft.Practices.Unity;
using Microsoft.Practices.Composite.Regions;
using Caliburn.PresentationFramework.ViewModels;
using Caliburn.PresentationFramework.Views;
using LorviRio.zenteZa.Link.Infrastructure;

namespace LorviRio.zenteZa.Link.CustomUI {

/// <summary>
/// The custom UI module that initializes the custom UI elements.
/// </summary>
public class CustomUIModule : IModule, IUpdateSettings {

    private readonly IUnityContainer m_Container;
    private readonly IRegionManager m_RegionManager;
    private readonly IViewModelBinder m_Binder;
    private readonly IViewLocator m_ViewLocator;

    /// <summary>
    /// Initializes a new instance of the <see cref="CustomUIModule"/>.
    /// </summary>
    /// <param name="container">The container.</param>
    /// <param name="regionManager">The region manager.</param>
    /// <param name="binder">The binder.</param>
    /// <param name="viewLocator">The view locator.</param>
    public CustomUIModule(IUnityContainer container, IRegionManager regionManager, IViewModelBinder binder, IViewLocator viewLocator) {
        m_Container = container;
        m_RegionManager = regionManager;
        m_Binder = binder;
        m_ViewLocator = viewLocator;
    }

    /// <summary>
    /// Notifies the the model to initialize.
    /// Adds the ribbon tab.
    /// </summary>
    public void Initialize() {
        ((IUpdateSettings)this).UpdateSettings();

        // create and add custom ui ribbon tab
        var viewmodel = m_Container.Resolve<ICustomUITabViewModel>();
        // The located view must be a CustomUITabView, otherwise the cast throws and the tab is
        // never added.
        var view = (CustomUITabView)m_ViewLocator.Locate(viewmodel, null, null);
        // The tab item must be detached from its grid first, because a WPF element can have only
        // one logical parent and the region adds it again.
        view.Grid1.Children.Remove(view.TabCustomUI);
        // Binding the view and then the detached tab item separately lets the tab's named controls
        // resolve against the view model.
        m_Binder.Bind(viewmodel, view, null);
        m_Binder.Bind(viewmodel, view.TabCustomUI, null);
        // Assumes the shell has already registered a region named RibbonRegion; otherwise the
        // indexer throws.
        m_RegionManager.Regions["RibbonRegion"].Add(view.TabCustomUI);
    }

    void IUpdateSettings.UpdateSettings() {
        // NOOP
    }
}

}
