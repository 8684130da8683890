using System;
using System.Globalization;
using System.Reflection;
using PelnoBex.BaseServices.WizardForm;

namespace PelnoBex.BaseServices
{
	public static partial class Common
	{
		/// <summary>
		/// A CAT user control that takes part in the wizard's page events.
		/// </summary>
		public interface IWizardUserControl : IControlEvent
		{
		}

		/// <summary>
		/// Runs the method a control event names on the wizard form.
		/// </summary>
		public static class ControlEventRaiser
		{
			/// <summary>
			/// Calls the wizard form's public method named MethodName (case ignored) that takes as
			/// many arguments as the event has parameters. A parameter goes to the argument of its
			/// name, else to its position, converted from its text to the argument's type.
			/// </summary>
			public static void RaiseEvent(ControlEvent Event, BaseWizard RootForm)
			{
				int count = (Event.Parameters == null) ? 0 : Event.Parameters.Count;
				MethodInfo method = null;
				foreach (MethodInfo candidate in RootForm.GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance))
				{
					if (string.Compare(candidate.Name, Event.MethodName, true, CultureInfo.InvariantCulture) == 0
						&& candidate.GetParameters().Length == count)
					{
						method = candidate;
						break;
					}
				}
				if (method == null)
				{
					throw new MissingMethodException(RootForm.GetType().FullName, Event.MethodName);
				}

				ParameterInfo[] arguments = method.GetParameters();
				object[] values = new object[arguments.Length];
				for (int i = 0; i < arguments.Length; i++)
				{
					ControlEventParameter parameter = (ControlEventParameter)Event.Parameters[i];
					foreach (ControlEventParameter named in Event.Parameters)
					{
						if (string.Compare(named.ParameterName, arguments[i].Name, true, CultureInfo.InvariantCulture) == 0)
						{
							parameter = named;
							break;
						}
					}
					values[i] = Convert.ChangeType(parameter.ParameterValue, arguments[i].ParameterType, CultureInfo.InvariantCulture);
				}
				method.Invoke(RootForm, values);
			}
		}
	}
}

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	/// The page events the wizard raises on its controls.
	/// </summary>
	public interface IControlEvent
	{
		void WizardPageEnter();
		void WizardPageLeave();
		bool OnBackClick();
		bool OnNextClick();
	}

	/// <summary>
	/// Runs a control event's method; the same runner as Common.ControlEventRaiser.
	/// </summary>
	public static class CustomCodeHolder
	{
		public static void ExecuteCustomCode(ControlEvent Event, BaseWizard RootForm)
		{
			Common.ControlEventRaiser.RaiseEvent(Event, RootForm);
		}
	}
}

namespace PelnoBex.BaseServices.WorkBench
{
	/// <summary>
	/// A standard control extended with the wizard's page events.
	/// </summary>
	public interface IWizardDesignerControl : IControlEvent
	{
	}
}

namespace PelnoBex.BaseServices.Parameters
{
	/// <summary>
	/// Runs a control event's method; the same runner as Common.ControlEventRaiser.
	/// </summary>
	public static class EventParam
	{
		public static void ExecuteControlEvent(ControlEvent Event, BaseWizard RootForm)
		{
			Common.ControlEventRaiser.RaiseEvent(Event, RootForm);
		}
	}
}
