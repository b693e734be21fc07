// Stand-in for a Xamarin.Forms platform head (the Android or iOS project that runs a Forms app on a
// phone), for a host with no phone: Linux under Mono or .NET. It gives Forms the platform services
// it asks for (Device.PlatformServices, the system resources), keeps one main thread whose queue the
// host pumps, and does what a head's renderers do for the phone calculator
// (Prestamos/src/prestamos): shows the page on top of the navigation stack (Appearing and
// Disappearing), answers the alerts the pages display, and passes on the user's taps and typing.
// Nothing is drawn: the host reads the pages' own controls back.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Internals;

namespace XamarinFormsPlatform
{
    public static class Plataforma
    {
        static HiloPrincipal hilo;
        static Application aplicacion;
        static Page paginaMostrada;

        /// <summary>Every alert the pages displayed, as "title: message", oldest first.</summary>
        public static List<string> Avisos { get; } = new List<string>();

        /// <summary>What the user answers to an alert with two buttons (true: accept).</summary>
        public static bool AceptarAvisos { get; set; } = true;

        /// <summary>
        /// Starts Forms as a head does: platform services for the given platform name, a phone
        /// idiom, the system resources, and the alert handler. The calling thread becomes the main
        /// thread.
        /// </summary>
        public static void Iniciar(string plataforma = "Android")
        {
            hilo = new HiloPrincipal();
            Device.PlatformServices = new ServiciosPlataforma(plataforma, hilo);
            Device.SetIdiom(TargetIdiom.Phone);
            DependencyService.Register<ISystemResourcesProvider, RecursosSistema>();
            Avisos.Clear();
            MessagingCenter.Unsubscribe<Page, AlertArguments>(hilo, Page.AlertSignalName);
            MessagingCenter.Subscribe<Page, AlertArguments>(hilo, Page.AlertSignalName, (pagina, aviso) =>
            {
                Avisos.Add(aviso.Title + ": " + aviso.Message);
                // The user answers after the alert is shown, not while the page is still asking.
                bool respuesta = aviso.Accept != null && AceptarAvisos;
                hilo.Post(_ => aviso.SetResult(respuesta), null);
            });
        }

        /// <summary>Shows the application's MainPage, as a head does once the app is created.</summary>
        public static void Mostrar(Application app)
        {
            aplicacion = app;
            paginaMostrada = null;
            var navegacion = app.MainPage as INavigationPageController;
            if (navegacion != null)
            {
                EventHandler<NavigationRequestedEventArgs> alCambiar = (s, e) => hilo.Post(_ => MostrarPaginaActual(), null);
                navegacion.PushRequested += alCambiar;
                navegacion.PopRequested += alCambiar;
                navegacion.PopToRootRequested += alCambiar;
                navegacion.RemovePageRequested += alCambiar;
                navegacion.InsertPageBeforeRequested += alCambiar;
            }
            Ejecutar(() =>
            {
                Habilitar(app.MainPage);
                app.MainPage.SendAppearing();
                MostrarPaginaActual();
            });
        }

        /// <summary>The page the user sees: the top of the navigation stack.</summary>
        public static Page PaginaActual
        {
            get
            {
                var navegacion = aplicacion.MainPage as NavigationPage;
                return navegacion != null ? navegacion.CurrentPage : aplicacion.MainPage;
            }
        }

        /// <summary>Runs an action on the main thread, as the platform runs a user's gesture.</summary>
        public static void Ejecutar(Action accion)
        {
            var anterior = SynchronizationContext.Current;
            SynchronizationContext.SetSynchronizationContext(hilo);
            try
            {
                accion();
                hilo.Vaciar();
            }
            finally
            {
                SynchronizationContext.SetSynchronizationContext(anterior);
            }
        }

        /// <summary>Taps a button; a disabled button takes no tap. Tells whether it took it.</summary>
        public static bool Tocar(Button boton)
        {
            if (!boton.IsEnabled)
                return false;
            Ejecutar(() => ((IButtonController)boton).SendClicked());
            return true;
        }

        /// <summary>Types a text into an entry: focus, text, leaving the field.</summary>
        public static void Escribir(Entry campo, string texto)
        {
            Ejecutar(() =>
            {
                var control = (IElementController)campo;
                control.SetValueFromRenderer(VisualElement.IsFocusedPropertyKey, true);
                control.SetValueFromRenderer(Entry.TextProperty, texto);
                control.SetValueFromRenderer(VisualElement.IsFocusedPropertyKey, false);
            });
        }

        /// <summary>Presses the phone's back button. Tells whether the app handled it: the phone
        /// closes an app that did not.</summary>
        public static bool Atras()
        {
            bool atendido = false;
            Ejecutar(() => atendido = aplicacion.MainPage.SendBackButtonPressed());
            return atendido;
        }

        /// <summary>
        /// Runs the main thread's queue until the condition holds, as the phone keeps running
        /// while the app awaits its database; fails after ten seconds.
        /// </summary>
        public static void Esperar(Func<bool> condicion)
        {
            var limite = DateTime.UtcNow.AddSeconds(10);
            Ejecutar(() =>
            {
                while (!condicion())
                {
                    if (DateTime.UtcNow > limite)
                        throw new TimeoutException("La aplicación no llegó al estado esperado.");
                    hilo.Vaciar(50);
                }
            });
        }

        /// <summary>The controls of a type under an element, in the order of the page.</summary>
        public static IEnumerable<T> Buscar<T>(Element raiz) where T : Element
        {
            foreach (var hijo in ((IElementController)raiz).LogicalChildren)
            {
                if (hijo is T)
                    yield return (T)hijo;
                foreach (var nieto in Buscar<T>(hijo))
                    yield return nieto;
            }
        }

        static void MostrarPaginaActual()
        {
            var pagina = PaginaActual;
            if (pagina == paginaMostrada)
                return;
            if (paginaMostrada != null)
                paginaMostrada.SendDisappearing();
            paginaMostrada = pagina;
            Habilitar(pagina);
            pagina.SendAppearing();
        }

        static void Habilitar(VisualElement elemento)
        {
            // A head marks each element it renders; a page's pending alerts go out from then on.
            ((IVisualElementController)elemento).IsPlatformEnabled = true;
        }

        /// <summary>The main thread's queue: what Forms and awaits send to the main thread.</summary>
        sealed class HiloPrincipal : SynchronizationContext
        {
            readonly BlockingCollection<KeyValuePair<SendOrPostCallback, object>> cola =
                new BlockingCollection<KeyValuePair<SendOrPostCallback, object>>();
            public readonly Thread Hilo = Thread.CurrentThread;

            public override void Post(SendOrPostCallback d, object state)
            {
                cola.Add(new KeyValuePair<SendOrPostCallback, object>(d, state));
            }

            public override void Send(SendOrPostCallback d, object state)
            {
                if (Thread.CurrentThread == Hilo)
                    d(state);
                else
                    using (var hecho = new ManualResetEventSlim())
                    {
                        Post(s => { try { d(s); } finally { hecho.Set(); } }, state);
                        hecho.Wait();
                    }
            }

            /// <summary>Runs what is queued; waits up to espera ms for the first item.</summary>
            public void Vaciar(int espera = 0)
            {
                KeyValuePair<SendOrPostCallback, object> item;
                if (!cola.TryTake(out item, espera))
                    return;
                do
                    item.Key(item.Value);
                while (cola.TryTake(out item));
            }
        }

        sealed class RecursosSistema : ISystemResourcesProvider
        {
            readonly ResourceDictionary recursos = new ResourceDictionary();

            public IResourceDictionary GetSystemResources()
            {
                return recursos;
            }
        }

        sealed class Reloj : Ticker
        {
            readonly HiloPrincipal hilo;
            Timer timer;

            public Reloj(HiloPrincipal hilo)
            {
                this.hilo = hilo;
            }

            protected override void EnableTimer()
            {
                timer = new Timer(_ => hilo.Post(__ => SendSignals(), null), null, 16, 16);
            }

            protected override void DisableTimer()
            {
                timer?.Dispose();
                timer = null;
            }
        }

        sealed class ServiciosPlataforma : IPlatformServices
        {
            readonly HiloPrincipal hilo;

            public ServiciosPlataforma(string plataforma, HiloPrincipal hilo)
            {
                RuntimePlatform = plataforma;
                this.hilo = hilo;
            }

            public string RuntimePlatform { get; private set; }

            public bool IsInvokeRequired
            {
                get { return Thread.CurrentThread != hilo.Hilo; }
            }

            public OSAppTheme RequestedTheme
            {
                get { return OSAppTheme.Light; }
            }

            public void BeginInvokeOnMainThread(Action action)
            {
                hilo.Post(_ => action(), null);
            }

            public Ticker CreateTicker()
            {
                return new Reloj(hilo);
            }

            public Assembly[] GetAssemblies()
            {
                return AppDomain.CurrentDomain.GetAssemblies();
            }

            public string GetHash(string input)
            {
                using (var md5 = MD5.Create())
                    return string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(input)).Select(b => b.ToString("x2")));
            }

            public string GetMD5Hash(string input)
            {
                return GetHash(input);
            }

            public double GetNamedSize(NamedSize size, Type targetElementType, bool useOldSizes)
            {
                // Android's sizes in scaled pixels.
                switch (size)
                {
                    case NamedSize.Micro: return 10;
                    case NamedSize.Small: return 14;
                    case NamedSize.Medium: return 17;
                    case NamedSize.Large: return 22;
                    case NamedSize.Body: return 16;
                    case NamedSize.Caption: return 12;
                    case NamedSize.Header: return 96;
                    case NamedSize.Subtitle: return 16;
                    case NamedSize.Title: return 24;
                    default: return 14;
                }
            }

            public Color GetNamedColor(string name)
            {
                return Color.Default;
            }

            public Task<Stream> GetStreamAsync(Uri uri, CancellationToken cancellationToken)
            {
                // No network on this host.
                throw new NotSupportedException(uri.ToString());
            }

            public IIsolatedStorageFile GetUserStoreForApplication()
            {
                throw new NotSupportedException("Sin almacenamiento de la aplicación.");
            }

            public void OpenUriAction(Uri uri)
            {
                // No browser on this host: the address is not opened.
            }

            public void StartTimer(TimeSpan interval, Func<bool> callback)
            {
                Timer timer = null;
                timer = new Timer(_ => hilo.Post(__ =>
                {
                    if (!callback())
                        timer.Dispose();
                }, null), null, interval, interval);
            }

            public void QuitApplication()
            {
            }

            public SizeRequest GetNativeSize(VisualElement view, double widthConstraint, double heightConstraint)
            {
                // Nothing is drawn, so native controls take no room.
                return new SizeRequest(new Size(0, 0));
            }
        }
    }
}
