// Stand-in for the Xceed WPF toolkit's DateTimePicker: a text box holding a nullable date and
// time, with the Value property and ValueChanged event its callers use. Not the Xceed control.
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.xceed.com/wpf/xaml/toolkit", "Xceed.Wpf.Toolkit")]

namespace Xceed.Wpf.Toolkit
{
	public class DateTimePicker : TextBox
	{
		public static readonly DependencyProperty ValueProperty = DependencyProperty.Register(
			nameof(Value), typeof(DateTime?), typeof(DateTimePicker),
			new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, OnValueChanged));

		public static readonly RoutedEvent ValueChangedEvent = EventManager.RegisterRoutedEvent(
			nameof(ValueChanged), RoutingStrategy.Bubble, typeof(RoutedPropertyChangedEventHandler<object>), typeof(DateTimePicker));

		public DateTime? Value
		{
			get => (DateTime?)GetValue(ValueProperty);
			set => SetValue(ValueProperty, value);
		}

		public event RoutedPropertyChangedEventHandler<object> ValueChanged
		{
			add => AddHandler(ValueChangedEvent, value);
			remove => RemoveHandler(ValueChangedEvent, value);
		}

		// Shows the new value as text and tells listeners, whether code or the user set it.
		private static void OnValueChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
		{
			var picker = (DateTimePicker)d;
			picker.Text = picker.Value?.ToString() ?? "";
			picker.RaiseEvent(new RoutedPropertyChangedEventArgs<object>(e.OldValue, e.NewValue, ValueChangedEvent));
		}

		// Typed text becomes the value when the box is left: empty clears it, text that is not a
		// date is put back to the current value.
		protected override void OnLostFocus(RoutedEventArgs e)
		{
			base.OnLostFocus(e);
			if (string.IsNullOrWhiteSpace(Text)) Value = null;
			else if (DateTime.TryParse(Text, out DateTime typed)) Value = typed;
			else Text = Value?.ToString() ?? "";
		}
	}
}
