/*
 * Declares a factory that creates objects from a type name or a Type.
 */
using System;

namespace Minetec.Common.Services
{
    public interface IServiceFactory : IFactory
    {
        Object CreateInstance(String fullyQualifiedNameType);
        Object CreateInstance(System.Type tImplementation);
    }
}
