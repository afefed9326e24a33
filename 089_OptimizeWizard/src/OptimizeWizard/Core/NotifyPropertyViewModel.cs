using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;

namespace OptimizeWizard.Core
{
	/// <summary>
	/// Classe base per i ViewModels che gestisce le notifiche di cambiamento delle proprietà.
	/// </summary>
	public class NotifyPropertyViewModel : Cannoli.v5_0.Base.ViewModels.Simple.SimpleViewModelBase
	{
		/// <summary>
		/// Keyed by property name; entries are never removed, so a value stays until overwritten.
		/// </summary>
		private Dictionary<string, object> _container;

		/// <summary>
		/// Empty by default; derived screen models override these to run their own setup and
		/// teardown.
		/// </summary>
		public virtual void Load() {}
		public virtual void UnLoad() {}

		/// <summary>
		///     Contenitore delle proprietà. Ogni proprietà viene memorizzata in esso,
		///     accessibile tramite la chiave (key) che è il nome della proprietà.
		///     L'obiettivo dell'utilizzo di un contenitore è di rendere "generico" il
		///     comportamento delle proprietà all'interno dei ViewModel.
		/// </summary>
		private Dictionary<string, object> Container
		{
			get
			{
				// Created on first access, so a view model that never sets a property allocates no
				// dictionary.
				if (_container == null)
					_container = new Dictionary<string, object>();
				return _container;
			}
		}

		/// <summary>
		///     Metodo di utilizzo generale per richiedere il valore di una proprietà dal databinding.
		/// </summary>
		/// <typeparam name="T">Il tipo della proprietà</typeparam>
		/// <param name="i_ParamName">Il nome della proprietà</param>
		/// <returns>Il valore della proprietà. Se non trovata da il default(T) del tipo</returns>
		public T Get<T>([CallerMemberName] string i_ParamName = null)
		{
			// A null name returns default(T) instead of letting the dictionary lookup throw
			// ArgumentNullException.
			if (i_ParamName != null && Container.ContainsKey(i_ParamName))
				return (T)Container[i_ParamName];
			return default(T);
		}

		/// <summary>
		///     Metodo equivalente a <see cref="Get{T}" /> che si avvale dell'espressione lambda.<para />
		///     In sostanza permette questa modalità:<para />
		///     Get(() => MIA_PROPRIETA)<para />
		///     invece di questa:<para />
		///     Get("NOME_PROPRIETA")
		/// </summary>
		/// <typeparam name="T">Via inferenza viene dedotto dall'espressione stessa</typeparam>
		/// <param name="i_Expression">l'espressione</param>
		/// <returns></returns>
		protected T Get<T>(Expression<Func<T>> i_Expression)
		{
			return Get<T>(PropertyName(i_Expression));
		}

		/// <summary>
		///     Metodo di utilizzo generale per settare la proprietà del databidning.
		///     Il cambiamento del valore provoca sempre il RaisePropertyChange.
		/// </summary>
		/// <typeparam name="T">Il tipo della proprietà</typeparam>
		/// <param name="i_Value">Il valore di set</param>
		/// <param name="i_PropName">Il nome della proprietà (default compiler service)</param>
		/// <returns>Per usi avanzati, torna true se il valore era differente e cambiato, false altrimenti</returns>
		public bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null)
		{
			return Set<T>(i_PropName, i_Value, true);
		}

		/// <summary>
		///     Metodo di utilizzo avanzato per settare la proprietà del databidning.
		///     Il metodo <see cref="Set{T}(T, string)" /> tramite questo.
		/// </summary>
		/// <typeparam name="T">Il tipo della proprietà</typeparam>
		/// <param name="i_ParamName">Il nome della proprietà</param>
		/// <param name="i_Value">Il valore di set</param>
		/// <param name="i_RaisePropertyChanged">Se false non provoca il RaisePropertyChanged</param>
		/// <returns>Per usi avanzati, torna true se il valore era differente e cambiato, false altrimenti</returns>
		protected virtual bool Set<T>(string i_ParamName, T i_Value, bool i_RaisePropertyChanged)
		{
			// A first Set always stores the value and raises the notification, even when the value
			// equals default(T).
			if (Container.ContainsKey(i_ParamName))
			{
				var currentVal = Container[i_ParamName];
				// Both-null is checked before Equals so a null stored value never counts as a
				// change; otherwise Equals decides, so equal boxed value types also return false
				// and raise nothing.
				if (currentVal == null && i_Value == null || Equals(currentVal, i_Value))
					return false;
				Container[i_ParamName] = i_Value;
			}
			else
				Container.Add(i_ParamName, i_Value);
			if (i_RaisePropertyChanged)
				RaisePropertyChanged(i_ParamName);
			return true;
		}

		/// <summary>
		///     Metodo equivalente a <see cref="Set{T}(T, string)" /> che si avvale dell'espressione lambda.<para />
		///     In sostanza permette questa modalità:<para />
		///     SET: Set(() => MIA_PROPRIETA, valore)<para />
		///     invece di questa:<para />
		///     SET: Set("NOME_PROPRIETA", valore)
		/// </summary>
		/// <typeparam name="T">Via inferenza viene dedotto dall'espressione stessa</typeparam>
		/// <param name="i_Expression">L'espressione</param>
		/// <param name="i_Value">Il valore di set</param>
		/// <param name="i_RaisePropChanged">Provoca il notify del property change</param>
		/// <returns></returns>
		protected bool Set<T>(Expression<Func<T>> i_Expression, T i_Value, bool i_RaisePropChanged = true)
		{
			return Set(PropertyName(i_Expression), i_Value, i_RaisePropChanged);
		}

		protected static string PropertyName<T>(Expression<Func<T>> i_Expression)
		{
			// A null expression gives a null name, which Get turns into default(T).
			if (i_Expression == null) return null;

			// Only a direct member access such as () => Foo qualifies; a method call or a boxing
			// conversion in the lambda gives no MemberExpression.
			MemberExpression body = i_Expression.Body as MemberExpression;
			if (body == null) throw new ArgumentException("expression must be a property expression");

			return body.Member.Name;
		}

		#region NotifyPropertyChanged implementation

		/// <summary>
		///     Evento standard usato da WPF (binding) per la notifica del cambiamento di valore di una proprietà.
		/// </summary>
		public override event PropertyChangedEventHandler PropertyChanged;

		/// <summary>
		///     Provoca il cambiamento del valore di una proprietà.
		/// </summary>
		/// <param name="i_PropertyName">Nome della proprietà che ha subito modifiche</param>
		public override void RaisePropertyChanged(string i_PropertyName)
		{
			try
			{
				// Exceptions thrown by any PropertyChanged handler are swallowed here, so a
				// failing view never interrupts a Set, and later handlers in the invocation list
				// are skipped silently.
				PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(i_PropertyName));
			}
			catch (Exception)
			{
			}
		}

		#endregion
	}
}
