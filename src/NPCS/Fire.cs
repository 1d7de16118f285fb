/*
 * Fire is a two-tile-tall enemy that patrols a floor, reversing at walls and at ledge edges, and
 * periodically emits fire and smoke particles from random points inside its box. NPC.Draw runs
 * Update each live frame after Physics. Update advances the animation and picks a direction from
 * the surrounding tiles. It then sets the horizontal velocity for the next Physics step and calls
 * both particle emitters, each driven by its own countdown.
 */
using Mario.Particles;
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;

namespace Mario.NPCS
{
    class Fire : NPC
    {
        public Animation moveFire;
        public bool moveRight;
        public float speedMove;
        /// <summary>
        /// Frames until the next fire burst. It is decremented both in Update and in
        /// CreatedParticleFire, so it drops by two per live frame.
        /// </summary>
        private int timer;
        private int timerSmoke;
        /// <summary>
        /// Upper bound shared by both countdowns. Each reload draws Next(time / 2, time), so with
        /// 100 the next burst comes after 50 to 99 decrements.
        /// </summary>
        private int time;

        public Fire(Vector2f position, Level level, float speedMove, bool moveRight) : base(position, new Vector2f(Tile.SIZE, Tile.SIZE * 2), Content.NPC_Fire, Color.White, 7, 1, 15, true, NPCType.FIRE, level)
        {
            rect.TextureRect = new IntRect(0, 0, 44, 16);
            moveFire = new Animation(Content.NPC_Fire, new Vector2i(0, 0), new Vector2i(34, 44), new Vector2i(16, 44), new Vector2i(17, 0), 20);
            this.speedMove = speedMove;
            this.moveRight = moveRight;
            time = 100;
        }

        public void CreatedParticleFire(int count)
        {
            timer--;
            if (timer < 0)
                timer = 0;
            if (timer == 0)
            {
                // Random.Next excludes its upper bound, so a request of 3 yields 1 or 2 particles,
                // and a request of 1 yields none.
                count = Level.rand.Next(count / 2, count);
                for (int i = 0; i < count; i++)
                {
                    float x = Level.rand.Next((int)Position.X, (int)(Position.X + sizeRect.X));
                    float y = Level.rand.Next((int)Position.Y, (int)(Position.Y + sizeRect.Y));

                    Particle particle = new Particle_Fire(new Vector2f(x, y), level);
                    // Sideways drift is -1, 0 or 1.
                    particle.velocity = new Vector2f(Level.rand.Next(-1, 2), 0);
                }
                timer = Level.rand.Next(time / 2, time);
            }
        }

        public void CreatedParticleSmoke(int count)
        {
            timerSmoke--;
            if (timerSmoke < 0)
                timerSmoke = 0;
            if (timerSmoke == 0)
            {
                // With the 5 passed from Update this gives 2 to 4 smoke particles per burst.
                count = Level.rand.Next(count / 2, count);
                for (int i = 0; i < count; i++)
                {
                    float x = Level.rand.Next((int)Position.X, (int)(Position.X + sizeRect.X));
                    float y = Level.rand.Next((int)Position.Y, (int)(Position.Y + sizeRect.Y));

                    Particle particle = new Particle_Smoke(new Vector2f(x, y), level);
                    particle.velocity = new Vector2f(Level.rand.Next(-1, 2), 0);
                }
                timerSmoke = Level.rand.Next(time / 2, time);
            }
        }

        public override void CreateParticlesByDamage(int count)
        {
            for (int i = 0; i < count; i++)
            {
                float x = Level.rand.Next((int)Position.X, (int)(Position.X + sizeRect.X));
                float y = Level.rand.Next((int)Position.Y, (int)(Position.Y + sizeRect.Y));

                Particle particle = new Particle_Fire(new Vector2f(x, y), level);
                // Keeps the vertical velocity the particle gave itself and only spreads it
                // sideways by -2 to 2.
                particle.velocity = new Vector2f(Level.rand.Next(-2, 3), particle.velocity.Y);
            }
        }

        public override void Update()
        {
            timer--;
            if(timer<0)
                timer = 0;
        moveFire.Update();
        moveFire.NextFrame();
        rect.TextureRect = moveFire.frame;
        int tileX = (int)(Position.X / Tile.SIZE);
            int tileY = (int)(Position.Y / Tile.SIZE);

            // Turns left when the tile to the right is solid at head height (tileY) or body height
            // (tileY + 1), or when the tile under the next step (tileY + 2) is air. This stops it
            // at walls and at ledge edges.
            if (level.GetTileType(tileX + 1, tileY) != TileType.AIR || level.GetTileType(tileX + 1, tileY + 1) != TileType.AIR || level.GetTileType(tileX + 1, tileY + 2) == TileType.AIR)
            {
                moveRight = false;
            }
            // Same test one pixel left of the box. Because it runs second, a Fire blocked on both
            // sides ends up moving right.
            tileX = (int)((Position.X - 1) / Tile.SIZE);
            if (level.GetTileType(tileX, tileY) != TileType.AIR || level.GetTileType(tileX, tileY + 1) != TileType.AIR || level.GetTileType(tileX, tileY + 2) == TileType.AIR)
            {
                moveRight = true;
            }
            if (moveRight)
            {
                // Velocity is rewritten every frame, so a change to speedMove takes effect on the
                // next Physics step.
                velocity = new Vector2f(speedMove, velocity.Y);
            }
            if (!moveRight)
            {
                velocity = new Vector2f(-speedMove, velocity.Y);
            }
            CreatedParticleFire(3);
            CreatedParticleSmoke(5);
        }
    }
}
