/*
 * Entity Framework context whose connection string must come from the configuration entry named
 * Database1Entities2. It exposes the admin, camera, customer, laptop and mobile tables as
 * queryable sets.
 */
using System.Data.Entity;

namespace MyWebsite.Models
{
    public class Database1Entities2 : DbContext
    {
        public Database1Entities2() : base("name=Database1Entities2") { }

        public DbSet<Admin> Admins { get; set; }
        public DbSet<Camera> Cameras { get; set; }
        public DbSet<Customer> Customers { get; set; }
        public DbSet<Laptop> Laptops { get; set; }
        public DbSet<Mobile> Mobiles { get; set; }
    }
}
