/*
 * A door tile that opens once the player's exp reaches expToOpen. On the first Update where that
 * holds, it bursts into follower particles and turns its grid cell into foliage. DoorUpdate is an
 * empty hook that runs after this check on each Update.
 */
using Mario.Particles;
using SFML.Graphics;

namespace Mario.Tiles.Door
{
    class Tile_Door : Tile
    {
        public float expToOpen;
        public Tile_Door(Texture texture, TileType tileType, Level level, float expToOpen) : base(texture, Color.White, tileType, level)
        {
            this.expToOpen = expToOpen;
        }
        public void CreatedParticle(int count)
        {
            // For count 25 this spawns 12 to 24 particles, each at a random pixel inside the tile
            // with each velocity component -1, 0 or 1.
            count = Level.rand.Next(count / 2, count);
            for (int i = 0; i < count; i++)
            {
                float X = Level.rand.Next((int)Position.X, (int)(Position.X + SIZE));
                float Y = Level.rand.Next((int)Position.Y, (int)(Position.Y + SIZE));
                // The particle constructor adds itself to level.particle, so the local variable is
                // needed only to set the velocity.
                Particle newParticle = new Particle_Follower(new SFML.System.Vector2f(X, Y), level);
                newParticle.velocity = new SFML.System.Vector2f(Level.rand.Next(-1, 2), Level.rand.Next(-1, 2));
            }
        }
        public void OpenDoor()
        {
            if(level.player.exp >= expToOpen)
            {
                CreatedParticle(25);
                int PosXTile = (int)(Position.X / SIZE);
                int PosYTile = (int)(Position.Y / SIZE);

                level.SetTileType(PosXTile, PosYTile, TileType.FOLIAGE);
            }
        }
        public virtual void DoorUpdate()
        {

        }
        public override void Update()
        {
            OpenDoor();
            DoorUpdate();
        }
    }
}
