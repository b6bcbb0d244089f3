/*
 * Sets up Ninject dependency injection for the MVC site. WebActivator runs Start before the
 * application starts and Stop at shutdown. Start registers the per-request and Ninject HTTP
 * modules, then gives CreateKernel to the bootstrapper. CreateKernel builds the kernel, adds the
 * repository bindings from RegisterServices and installs the kernel as MVC's dependency resolver,
 * so controllers get their repository interfaces through their constructors.
 */
using System;
using Microsoft.Web.Infrastructure.DynamicModuleHelper;

using Ninject;
using Ninject.Web.Common;
using System.Web;
using MyWebsite.Models;
using System.Web.Mvc;

[assembly: WebActivator.PreApplicationStartMethod(typeof(MyWebsite.App_Start.NinjectWebCommon), "Start")]
[assembly: WebActivator.ApplicationShutdownMethod(typeof(MyWebsite.App_Start.NinjectWebCommon), "Stop")]

namespace MyWebsite.App_Start
{
    public static class NinjectWebCommon
    {
        private static readonly Bootstrapper bootstrapper = new Bootstrapper();

        public static void Start()
        {
            DynamicModuleUtility.RegisterModule(typeof(OnePerRequestHttpModule));
            DynamicModuleUtility.RegisterModule(typeof(NinjectHttpModule));
            bootstrapper.Initialize(CreateKernel);
        }

        public static void Stop()
        {
            bootstrapper.ShutDown();
        }

        private static IKernel CreateKernel()
        {
            var kernel = new StandardKernel();
            try
            {
                kernel.Bind<Func<IKernel>>().ToMethod(ctx => () => new Bootstrapper().Kernel);
                kernel.Bind<IHttpModule>().To<HttpApplicationInitializationHttpModule>();

                RegisterServices(kernel);
                // TryGet returns null for types the kernel cannot resolve, so MVC falls back to
                // its own default for those services.
                DependencyResolver.SetResolver(t => kernel.TryGet(t), t => kernel.GetAll(t));
                return kernel;
            }
            catch
            {
                // The partly built kernel is disposed before the exception goes on, and throw;
                // keeps the original stack trace.
                kernel.Dispose();
                throw;
            }
        }

        private static void RegisterServices(IKernel kernel)
        {
            // Each interface maps to its repository in Ninject's default transient scope, so every
            // resolution gets a new instance.
            kernel.Bind<ICameraInterface>().To<CameraRepository>();
            kernel.Bind<IMobileInterface>().To<MobileRepository>();
            kernel.Bind<ILaptopInterface>().To<LaptopRepository>();
        }        
    }
}
