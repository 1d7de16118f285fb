/*
 * Heath is a non-enemy pickup that checks for overlap with the player every live frame. On contact
 * it gives the player haveHeath points through AddHeath, which caps at the player's maxHeath. It
 * then spawns ten particles and frees its slot in level.npc.
 */
using Mario.Particles;
using SFML.Graphics;
using SFML.System;
using System;

namespace Mario.NPCS
{
    class Heath : NPC
    {
        public int haveHeath = 1;
        public Heath(Vector2f position, Level level) : base(position, new Vector2f(15, 15), Content.NPC_Heath, Color.White, 10, 0, 5, false, NPCType.HEATH, level)
        {
        }

        public void CreateParticlesHeath(int count)
        {
            Random random = new Random();
            for (int i = 0; i < count; i++)
            {
                float x = random.Next(0, (int)sizeRect.X);
                new Particle_Heath(Position + new Vector2f(x, 0), level);
            }
        }

        public void GetHeath()
        {
            CreateParticlesHeath(10);
            level.player.AddHeath(haveHeath);
            // Clearing its own slot removes it from the level list. id is the index the NPC
            // constructor assigned.
            level.npc[id] = null;
        }

        public void FindPlayer()
        {
            FloatRect rectA = new FloatRect(Position, sizeRect);
            FloatRect rectB = new FloatRect(level.player.Position - level.player.rect.Origin, level.player.sizeRect);
            if (rectA.Intersects(rectB))
            {
                GetHeath();
            }
        }

        public override void Update()
        {
            FindPlayer();
        }
    }
}
