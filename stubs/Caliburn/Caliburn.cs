// Stand-in for Caliburn (Caliburn.Core and Caliburn.PresentationFramework): the attribute, the screen
// base class and the view services that the Custom UI module uses. The shell that loads the module
// registers the marked classes and hands in the view locator and binder.
using System;
using System.ComponentModel;
using System.Windows;

namespace Caliburn.Core.IoC {

/// <summary>
/// Marks a class that the container registers as the one instance of the given service.
/// </summary>
[AttributeUsage(AttributeTargets.Class)]
public class SingletonAttribute : Attribute {
    public SingletonAttribute(Type service) {
        Service = service;
    }

    public Type Service { get; }
}

}

namespace Caliburn.PresentationFramework.Screens {

/// <summary>
/// A view model with a display name, which starts as the full name of its class, and change
/// notification.
/// </summary>
public class Screen : INotifyPropertyChanged {
    private string m_DisplayName;

    public Screen() {
        m_DisplayName = GetType().FullName;
    }

    public string DisplayName {
        get { return m_DisplayName; }
        set {
            m_DisplayName = value;
            NotifyOfPropertyChange("DisplayName");
        }
    }

    public event PropertyChangedEventHandler PropertyChanged;

    public void NotifyOfPropertyChange(string propertyName) {
        PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
    }
}

}

namespace Caliburn.PresentationFramework.Views {

public interface IViewAware {
    object GetView(object context);
}

public interface IViewLocator {
    DependencyObject Locate(object model, DependencyObject displayLocation, object context);
}

}

namespace Caliburn.PresentationFramework.ViewModels {

public interface IViewModelBinder {
    void Bind(object viewModel, DependencyObject view, object context);
}

}
